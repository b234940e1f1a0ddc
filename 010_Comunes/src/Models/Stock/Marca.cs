/*
 * Brand record in which Nivel_Destacado and Imagen start at 0 unless set.
 */
namespace Comunes.Models.Stock
{
    public class Marca
    {
        public int Numero { get; set; }
        public string? Nombre { get; set; }
        public string? Observ { get; set; }
        public int Nivel_Destacado { get; set; } = 0;
        public int Imagen { get; set; } = 0;
    }

}
