/*
 * Flat record pairing a caea code with periodo and orden and the fields of one comprobante
 * (asient, compro, nrocom, fecha, total, estado, tipcom, ptovta); fecha is a non-nullable
 * DateTime, so an unset value reads as DateTime.MinValue.
 */
using System;

namespace Comunes.Models.Contables
{
    public class ComprobanteCAEA
    {
        public int periodo { get; set; }
        public int orden { get; set; }
        public string caea { get; set; }
        public int asient { get; set; }
        public string compro { get; set; }
        public string nrocom { get; set; }
        public DateTime fecha { get; set; }
        public string titula { get; set; }
        public decimal total { get; set; }
        public string observ { get; set; }
        public string estado { get; set; }
        public short tipcom { get; set; }
        public short ptovta { get; set; }
    }
}
