/*
 * Plain data classes with auto-properties and no behaviour, carrying partners, price lists,
 * delivery notes, orders and settlement lines between systems. ZBAPI_LIQ_MASIVA groups an order
 * upload into sections. ORDER_HEADER, ORDER_ITEMS_IN, ORDER_PARTNERS and ORDER_SCHEDULES_IN each
 * wrap an item list. Every row type carries NRO_PED_EXT, which ties rows in different sections to
 * one external order.
 */
using System;
using System.Collections.Generic;

namespace MelvaZa.Integraciones
{
    public class Asociado
    {
        public long Numero { get; set; }
        public string Codigo { get; set; }
        public string Nombre { get; set; }
        public bool Consignados { get; set; }
        public bool casaCentral { get; set; }
    }
    /// <summary>
    /// Holds one price list for a partner; ListaPrecios stays null until a caller assigns it.
    /// </summary>
    public class Precio
    {
        public int Socio { get; set; }
        public int IdLista { get; set; }
        public string Descripcion { get; set; }
        public List<ListaPrecio> ListaPrecios { get; set; }
    }
    public class ListaPrecio
    {
        public int Producto { get; set; }
        public string Nombre { get; set; }
        public decimal Precio { get; set; }
        /// <summary>
        /// Comision and Bonificacion are nullable, so an absent value stays distinct from zero,
        /// unlike Precio.
        /// </summary>
        public decimal? Comision { get; set; }
        public decimal? Bonificacion { get; set; }
        /// <summary>
        /// Vigencia is not nullable, so an unset value reads as DateTime.MinValue rather than null.
        /// </summary>
        public DateTime Vigencia { get; set; }
        public string Estado { get; set; }
    }


    public class Remito
    {
        public int ptovta { get; set; }
        public int numero { get; set; }
        public DateTime fecha { get; set; }
        public long asociado { get; set; }
        public string codigo { get; set; }
        public List<RemitoProducto> remitoProductos { get; set; }
    }
    public class Pedido
    {
        public int Esnlp { get; set; }
        public int Negocio { get; set; }
        public string Compro { get; set; }
        public string Nrocom { get; set; }
        public DateTime Fecha { get; set; }
        public DateTime Fecven { get; set; }
        public decimal Cantid { get; set; }
        public string Codart { get; set; }
        public string Descri { get; set; }
        public decimal Iva { get; set; }
        public string Unidad { get; set; }
        public string Observ { get; set; }
    }
    /// <summary>
    /// One flat object carries both settlement totals (the lp_ fields) and a single product line
    /// with its own quantity, price, commission and bonus.
    /// </summary>
    public class Liquidacion
    {
        public int EsNLP { get; set; }
        public int Negocio { get; set; }
        public int Liqpro { get; set; }
        public DateTime FechaLiq { get; set; }
        public string NroCpte { get; set; }
        public string Observaciones { get; set; }
        public decimal lp_subtotal { get; set; }
        public decimal lp_imp_comision { get; set; }
        public decimal lp_retencion { get; set; }
        public decimal lp_total { get; set; }
        public decimal lp_alicuota { get; set; }
        public decimal lp_iva { get; set; }
        public string Cae { get; set; }
        public DateTime VencCae { get; set; }
        public DateTime FecDesde { get; set; }
        public DateTime FecHasta { get; set; }
        public DateTime FecTicket { get; set; }
        public string Producto { get; set; }
        public string Descripcion { get; set; }
        public decimal Alicuota { get; set; }
        public string Medida { get; set; }
        public decimal Cantidad { get; set; }
        public decimal Precio { get; set; }
        public decimal Comision { get; set; }
        public decimal Bonificacion { get; set; }
        public string NroCom { get; set; }
        public string NroRem { get; set; }
    }
    public class PercepcionLiquidacion
    {
        public int ASIENTO { get; set; }
        public decimal MONTO_PERCEPCION { get; set; }
        public string CODIGO_SAP { get; set; }
        public int TIPO { get; set; }
    }
    /// <summary>
    /// Each property is one section of the upload; sections left unset stay null.
    /// </summary>
    public class ZBAPI_LIQ_MASIVA
    {
        public ORDER_HEADER ORDER_HEADER { get; set; }
        public ORDER_ITEMS_IN ORDER_ITEMS_IN { get; set; }
        public ORDER_PARTNERS ORDER_PARTNERS { get; set; }
        public ORDER_SCHEDULES_IN ORDER_SCHEDULES_IN { get; set; }
        public ORDER_SCHEDULES_INX ORDER_SCHEDULES_INX { get; set; }
        public ORDER_CONDITIONS_IN ORDER_CONDITIONS_IN { get; set; }
        public ORDER_CONDITIONS_INX ORDER_CONDITIONS_INX { get; set; }
    }

    public class ORDER_HEADER
    {
        public List<ItemOrderHeader> item { get; set; }
    }
    public class ItemOrderHeader
    {
        public string NRO_PED_EXT { get; set; }
        public string DOC_TYPE { get; set; }
        public string SALES_ORG { get; set; }
        public string DISTR_CHAN { get; set; }
        public string DIVISION { get; set; }
        public DateTime PURCH_DATE { get; set; }
        public string PURCH_NO_C { get; set; }
    }

    public class ORDER_ITEMS_IN
    {
        public List<ItemOrderItemsIn> item { get; set; }
    }
    public class ItemOrderItemsIn
    {
        public string NRO_PED_EXT { get; set; }
        /// <summary>
        /// Item numbers are strings, so a partner or schedule row links to an item only when its
        /// ITM_NUMBER text matches exactly, leading zeros included.
        /// </summary>
        public string ITM_NUMBER { get; set; }
        public string MATERIAL { get; set; }
        public string PLANT { get; set; }
        public decimal TARGET_QTY { get; set; }
        public string TARGET_QU { get; set; }
        public string ITEM_CATEG { get; set; }
        public string REMITOS { get; set; }
    }

    public class ORDER_PARTNERS
    {
        public List<ItemOrderPartners> item { get; set; }
    }
    public class ItemOrderPartners
    {
        public string NRO_PED_EXT { get; set; }
        public string PARTN_ROLE { get; set; }
        public string PARTN_NUMB { get; set; }
        /// <summary>
        /// Ties this partner role to one item of the same order through matching text.
        /// </summary>
        public string ITM_NUMBER { get; set; }
        public string ADDRESS { get; set; }
    }

    public class ORDER_SCHEDULES_IN
    {
        public List<ItemOrderSchedulesIn> item { get; set; }
    }
    public class ItemOrderSchedulesIn
    {
        public string NRO_PED_EXT { get; set; }
        public string ITM_NUMBER { get; set; }
        public string SCHED_LINE { get; set; }
        /// <summary>
        /// Each schedule line gives a requested date and a quantity for the item named by
        /// ITM_NUMBER.
        /// </summary>
        public DateTime REQ_DATE { get; set; }
        public decimal REQ_QTY { get; set; }
    }
}
