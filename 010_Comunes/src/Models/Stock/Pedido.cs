/*
 * An order or document row. EsVisible marks Fecha, Compro, NroCom, Nombre, NomEst, Monto and
 * Observ for display. FecVen, comprobantePDF, Contra, Signo, NomDep, Saldo and Asient are carried
 * but untagged. Compro and NroCom get display labels.
 */
using Comunes.Models;
using System;
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models.Stock
{
    public partial class Pedido
    {
        /// <summary>
        /// A non-nullable DateTime, so if it is never assigned it holds DateTime.MinValue.
        /// </summary>
        public DateTime FecVen { get; set; }

        [EsVisible]
        public DateTime Fecha { get; set; }

        [EsVisible]
        [Display(Name = "Comprobante")]
        public string? Compro { get; set; }

        [EsVisible]
        [Display(Name = "Nro. Comprobante")]
        public string? NroCom { get; set; }
        public string? comprobantePDF { get; set; }

        [EsVisible]
        public string? Nombre { get; set; }
        public string? Contra { get; set; }

        [EsVisible]
        [Display(Name = "Estado")]
        public string? NomEst { get; set; }
        public string? Signo { get; set; }
        public string? NomDep { get; set; }

        [EsVisible]
        public decimal Monto { get; set; }
        public decimal Saldo { get; set; }

        [EsVisible]
        public string? Observ { get; set; }
        public string? Asient { get; set; }
    }
}
