/*
 * Stock models: Producto is a wide article record with codes, names, stock counts, price variants
 * and image data, and Rubro, Subrubro, TipoProducto and Tipo_Familia are small records pairing a
 * number with a name. Only DESCRI, MONTO and DESCUE are marked EsVisible.
 */
using System;
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models.Stock
{
    public class Producto
    {
        /// <summary>
        /// Labelled for display but not marked EsVisible, unlike DESCRI.
        /// </summary>
        [Display(Name = "Código")]
        public string CODART { get; set; }
        [Display(Name = "Descripción")]
        [EsVisible]
        public string DESCRI { get; set; }
        /// <summary>
        /// Numeric codes sit next to their names (RUBRO/NOMRUB, SUBRUB/NOMSUB, MARCA/NOMMAR,
        /// MODELO/NOMMOD, UBICAC/NOMUBI, TIPPRO/NOMTIP); nothing here keeps a code and its name in
        /// step.
        /// </summary>
        public int RUBRO { get; set; }
        public string NOMRUB { get; set; }
        public string TOOLTIP_TITLE_TEXT { get; set; }
        public int SUBRUB { get; set; }
        public string NOMSUB { get; set; }
        public int MARCA { get; set; }
        public string NOMMAR { get; set; }
        public int MODELO { get; set; }
        public string NOMMOD { get; set; }
        public int UBICAC { get; set; }
        public string NOMUBI { get; set; }
        /// <summary>
        /// These stock quantities are int, while STOCKS and KG further down are decimal, so
        /// fractional amounts only fit those fields.
        /// </summary>
        public int STKEGR { get; set; }
        public int STKING { get; set; }
        public int STKREA { get; set; }
        public int STKFIS { get; set; }
        public int STKDIS { get; set; }
        public short EN_LIQUI { get; set; }
        public decimal PRELIS { get; set; }
        public string CODBAR { get; set; }
        public string CODABR { get; set; }
        public int TIPPRO { get; set; }
        public string NOMTIP { get; set; }
        public string OBSERV { get; set; }
        public int MUESTK { get; set; }
        public int PERFIL { get; set; }
        public int UNIDAD { get; set; }
        /// <summary>
        /// Non-nullable, so an unset FECALT reads as DateTime.MinValue.
        /// </summary>
        public DateTime FECALT { get; set; }
        public int TIPMOV { get; set; }
        public int MONEDA { get; set; }
        public decimal COSREP { get; set; }
        public decimal PORUTI { get; set; }
        public string STRUTI { get; set; }
        public decimal IVA { get; set; }
        public int NIVMIN { get; set; }
        public int NIVREP { get; set; }
        public int NIVOPT { get; set; }
        public string PULIST { get; set; }
        /// <summary>
        /// MONTO and DESCUE carry identical DisplayFormat, Display and EsVisible attributes, so
        /// both are labelled Precio.
        /// </summary>
        [DisplayFormat(DataFormatString = "N2")]
        [Display(Name = "Precio")]
        [EsVisible]
        public decimal MONTO { get; set; }
        /// <summary>
        /// Several price fields coexist (MONTOFINAL, PREIVA, PRECIO, PVP, PRECIOSINIVA,
        /// PRECIOCONIVA); none is computed from another in this class.
        /// </summary>
        public decimal MONTOFINAL { get; set; }
        public int GTACOM { get; set; }
        public int GTAVTA { get; set; }
        public decimal PREIVA { get; set; }
        public int VTA30D { get; set; }

        public string UNIMED { get; set; }
        public int STKVIR { get; set; }
        public string PRESEN { get; set; }
        public string STRDES { get; set; }
        [DisplayFormat(DataFormatString = "N2")]
        [Display(Name = "Precio")]
        [EsVisible]
        public decimal DESCUE { get; set; }
        public string NOMDES { get; set; }
        public string COLORDES { get; set; }
        public decimal BONI { get; set; }
        public decimal BENEFI { get; set; }
        public decimal PRECIO { get; set; }
        public string MINIMOS { get; set; }
        public decimal FUSIONADO { get; set; }
        public string STRNOFUS { get; set; }
        public int DISING { get; set; }
        public decimal KG { get; set; }
        public int WOOID { get; set; }
        [Display(Name = "Imagen")]
        public int NUMIMG { get; set; }
        public decimal PVP { get; set; }
        public decimal STOCKS { get; set; }
        public decimal PRECIOSINIVA { get; set; }
        public decimal PRECIOCONIVA { get; set; }
        public int NIVEL_DESTACADO { get; set; }
        /// <summary>
        /// The only initialized property in Producto, so CADENATRM starts as string.Empty while
        /// every other string starts null.
        /// </summary>
        public string CADENATRM { get; set; } = string.Empty;
        public long NUMIMG_SIZE { get; set; }
        /// <summary>
        /// The only nullable number in Producto, so a null stays distinguishable from 0.
        /// </summary>
        public int? UNIVTA { get; set; }
    }
    public class Rubro
    {
        public int Numero { get; set; }
        public string Nombre { get; set; }
        public int Unineg { get; set; }
    }
    public class Subrubro
    {
        public int Numero { get; set; }
        public string Nombre { get; set; }
        public int Rubro { get; set; }
    }
    public class TipoProducto
    {
        public int Numero { get; set; }
        public string Nombre { get; set; }
        public string Codigo { get; set; }
        public int Codafi { get; set; }
    }
    /// <summary>
    /// Unlike the other small records, uses uppercase names and adds the short fields BIDIRE and
    /// SINDES.
    /// </summary>
    public class Tipo_Familia
    {
        public int NUMERO { get; set; }
        public string NOMBRE { get; set; }
        public short BIDIRE { get; set; }
        public short SINDES { get; set; }        
    }
}
