/*
 * Product display data: id, name, description, price, image URL, rubro and brand. The strings have
 * no initializer, so they start null.
 */
namespace Comunes.Models.ViewModels
{
    public class ProductoViewModel
    {
        public int Id { get; set; }
        public string Nombre { get; set; }
        public string Descripcion { get; set; }
        public decimal Precio { get; set; }
        public string ImagenUrl { get; set; }
        public string Rubro { get; set; }
        public string Marca { get; set; }
    }
}
