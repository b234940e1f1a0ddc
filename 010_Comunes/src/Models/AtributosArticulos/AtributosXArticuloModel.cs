/*
 * One attribute of an article: a number, the CODART code, and a name and value, the last two
 * labelled Atributo and Valor for display.
 */
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models.AtributosArticulos
{   
    public class AtributosXArticuloModel
    {
        public int NUMERO_ATRIBUTO { get; set; }
        public string CODART { get; set; }
        [Display(Name = "Atributo")]
        public string NOMBRE_ATRIBUTO { get; set; }
        [Display(Name = "Valor")]
        public string VALOR_ATRIBUTO { get; set; }
    }
}
