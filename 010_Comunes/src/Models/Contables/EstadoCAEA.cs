/*
 * Flat record for a caea code within a periodo and orden, with four date bounds, pendientes and
 * informados counts and a SinMov flag; no date is nullable, so unset ones read as
 * DateTime.MinValue.
 */
using System;

namespace Comunes.Models.Contables
{
    public class EstadoCAEA
    {
        public int periodo { get; set; }
        public int orden { get; set; }
        public string caea { get; set; }
        public DateTime fecdesde { get; set; }
        public DateTime fechasta { get; set; }
        public DateTime fectope { get; set; }
        public DateTime fecproceso { get; set; }
        public int pendientes { get; set; }
        public int informados { get; set; }
        public string observa { get; set; }
        public bool SinMov { get; set; }
    }
}
