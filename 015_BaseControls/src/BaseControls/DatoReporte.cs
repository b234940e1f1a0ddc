/*
 * Two plain label and value pairs for report data: one holds text, the other a double.
 */
using System;

namespace BaseControls
{
    public class DatoReporte
    {
        public string Etiqueta { get; set; }
        public string Dato { get; set; }
    }
    public class NumeroReporte
    {
        public String Etiqueta { get; set; }
        public double Numero { get; set; }
    }
}
