// Names the import, export and mail tasks read: the exchange-file tags, and the hidden texts of the rate and VAT lookups.
using System;

namespace JaldaVan
{
    public partial class ServiciosBW
    {
        #region Etiquetas de los archivos de intercambio (each tag is named as its constant)
        /// <summary>
        /// Public const strings are copied into each assembly that uses them when that assembly is
        /// compiled, so changing a tag's text here reaches another assembly only after it is
        /// rebuilt. The tags are kept in ordinal alphabetical order, which makes a duplicate easy
        /// to spot.
        /// </summary>
        public const string TAG_ACUENTA = "ACUENTA";
        public const string TAG_AVISO = "AVISO";
        public const string TAG_BONIFICA = "BONIFICA";
        public const string TAG_CANTEQUIV = "CANTEQUIV";
        public const string TAG_CANTIDAD = "CANTIDAD";
        public const string TAG_CENTRO = "CENTRO";
        public const string TAG_CLIENTE = "CLIENTE";
        public const string TAG_CODIGO = "CODIGO";
        public const string TAG_COMPROBANTE = "COMPROBANTE";
        public const string TAG_CONTRATO = "CONTRATO";
        public const string TAG_DESCRIPCION = "DESCRIPCION";
        public const string TAG_DESCUENTO = "DESCUENTO";
        public const string TAG_DETALLE = "DETALLE";
        public const string TAG_DIRECC = "DIRECC";
        public const string TAG_ENTREG = "ENTREG";
        public const string TAG_ESTADO = "ESTADO";
        public const string TAG_FECHA = "FECHA";
        public const string TAG_IMPRIM = "IMPRIM";
        public const string TAG_ITEM = "ITEM";
        public const string TAG_IVA = "IVA";
        public const string TAG_LINDTO = "LINDTO";
        public const string TAG_LOCALIDAD = "LOCALIDAD";
        public const string TAG_MONEDA = "MONEDA";
        public const string TAG_NCHOJA = "NCHOJA";
        public const string TAG_NROCBTE = "NROCBTE";
        public const string TAG_NROCLI = "NROCLI";
        public const string TAG_PAIS = "PAIS";
        public const string TAG_PRECIO = "PRECIO";
        public const string TAG_PRODUCTO = "PRODUCTO";
        public const string TAG_PROVINCIA = "PROVINCIA";
        public const string TAG_REFERENTE = "REFERENTE";
        public const string TAG_SERIE = "SERIE";
        /// <summary>
        /// TAG_SERIEINTERNA starts with the full text of TAG_SERIE, so a match on a prefix rather
        /// than on the whole string would mistake one tag for the other.
        /// </summary>
        public const string TAG_SERIEINTERNA = "SERIEINTERNA";
        public const string TAG_SUCURSAL = "SUCURSAL";
        public const string TAG_TALONARIO = "TALONARIO";
        public const string TAG_TAREA = "TAREA";
        public const string TAG_TECNICO = "TECNICO";
        public const string TAG_TELEFONO = "TELEFONO";
        public const string TAG_TIPO = "TIPO";
        public const string TAG_TOTAL = "TOTAL";
        public const string TAG_TRANSP = "TRANSP";
        public const string TAG_UNIDADMEDIDA = "UNIDADMEDIDA";
        public const string TAG_VENCIMIENTO = "VENCIMIENTO";
        /// <summary>
        /// TAG_VENCIMIENTODOC likewise begins with TAG_VENCIMIENTO, so these two also need exact
        /// matching.
        /// </summary>
        public const string TAG_VENCIMIENTODOC = "VENCIMIENTODOC";
        public const string TAG_VENDE = "VENDE";
        #endregion

        #region Textos ocultos
        // Accessor table for strings the code keeps hidden: each one holds String.Empty.
        private static readonly string STR_DarTasa = String.Empty;
        /// <summary>
        /// Because these fields are private, only ServiciosBW code can read them, including code in
        /// its other partial files. Because they are static readonly, each is set once when the
        /// type is initialized and cannot be reassigned later.
        /// </summary>
        private static readonly string STR_DarTasa1 = String.Empty;
        private static readonly string STR_DiscriminaIV = String.Empty;
        private static readonly string STR_el_codigo = String.Empty;
        private static readonly string STR_faltanD = String.Empty;
        private static readonly string STR_no_se_guardo = String.Empty;
        #endregion
    }
}
