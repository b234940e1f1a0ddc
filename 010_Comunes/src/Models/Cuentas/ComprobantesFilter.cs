/*
 * Search criteria for comprobantes, labelled through DisplayName: each numeric criterion defaults
 * to 0 and each text criterion to cs.no, while Desde and Hasta default to a window ending at
 * construction time. Property initializers run for each new instance, so every filter recomputes
 * its dates from the clock when it is created.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models.Cuentas
{
    public class ComprobantesFilter
    {
        [DisplayName("Cuenta")]
        public int Cliente { get; set; } = 0;
        [DisplayName("Desde")]
        public DateTime Desde { get; set; } = DateTime.Now.AddDays(-30);
        [DisplayName("Hasta")]
        public DateTime Hasta { get; set; } = DateTime.Now;
        [DisplayName("Estado")]
        public int Estado { get; set; } = 0;
        [DisplayName("Tipo Comprobante")]
        public int TipoComprobante { get; set; } = 0;
        [DisplayName("Comprobante")]
        public string Comprobante { get; set; } = cs.no;
        [DisplayName("Unidad de Negocio")]
        public int UnidadNegocio { get; set; } = 0;
        [DisplayName("Letra")]
        public string Letra { get; set; } = cs.no;
        [DisplayName("Punto de Venta")]
        public string PuntoVenta { get; set; } = cs.no;
        [DisplayName("Número")]
        public string Numero { get; set; } = cs.no;
        [DisplayName("Número de Asiento")]
        public int NumeroAsiento { get; set; } = 0;
        [DisplayName("Artículo")]
        public string Articulo { get; set; } = cs.no;
        [DisplayName("Observación")]
        public string Observacion { get; set; } = cs.no;
        [DisplayName("Vendedor")]
        public int Vendedor { get; set; } = 0;
        [DisplayName("Centro de Costo")]
        public int CentroCosto { get; set; } = 0;
        [DisplayName("Forma de Pago")]
        public int FormaPago { get; set; } = 0;
        [DisplayName("Moneda")]
        public int Moneda { get; set; } = 0;
        [DisplayName("Sucursal")]
        public int Sucursal { get; set; } = 0;
        [DisplayName("Provincia")]
        public int Provincia { get; set; } = 0;
        [DisplayName("Actividad")]
        public int Actividad { get; set; } = 0;
        [DisplayName("Categoría")]
        public int Categoria { get; set; } = 0;
        [DisplayName("Transporte")]
        public int Transporte { get; set; } = 0;
        [DisplayName("Chofer")]
        public int Chofer { get; set; } = 0;
        [DisplayName("Vehículo")]
        public int Vehiculo { get; set; } = 0;
        [DisplayName("Vendedor pertenencia")]
        public int VendedorPertenencia { get; set; } = 0;
    }
}
