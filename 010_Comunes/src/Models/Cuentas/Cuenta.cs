/*
 * Account-related models: Cuenta mirrors a full account record, CuentaCorriente and
 * MovimientoCtaCte describe a current-account summary and its movements, Pedidos repeats most of
 * the movement shape, two filters carry search defaults, and UsuarioInfoModel and
 * VendedorInfoModel describe a profile form. Presentation comes only from attributes:
 * DataAnnotations Display names, System.ComponentModel DisplayName and ReadOnly, plus the
 * project's own EsVisible, Finder, Link, PlaceHolder, EditButton, Dropdown and IsPassword markers.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models.Cuentas
{
    /// <summary>
    /// Every column is a non-nullable value or a string, so the six DateTime fields (FECALT,
    /// FECNAC, FECCAI, FECHA1, FECHA2, ACTIVO) read as DateTime.MinValue when never set, and an
    /// unset date cannot be told apart from that value.
    /// </summary>
    public class Cuenta
    {
        public int NUMINT { get; set; }
        /// <summary>
        /// Small codes such as TIPO, ZONA, ACTIVI, IDENTI, REGIVA, CATEGO, VENDED, MONEDA and
        /// PERMISO are short while identifiers are int, so a value above 32767 does not fit these
        /// fields.
        /// </summary>
        public short TIPO { get; set; }
        public int NUMERO { get; set; }
        public string NOMBRE { get; set; }
        public string DENOMI { get; set; }
        public string DOMICI { get; set; }
        public string BARRIO { get; set; }
        public int LOCALI { get; set; }
        public string CODPOS { get; set; }
        public string TELEFO { get; set; }
        public string FAX { get; set; }
        public string MOVIL { get; set; }
        public string MAIL { get; set; }
        public string WWW { get; set; }
        public short ZONA { get; set; }
        public string REPRES { get; set; }
        public short ACTIVI { get; set; }
        public short IDENTI { get; set; }
        public string CUIT { get; set; }
        public short REGIVA { get; set; }
        public short REGIBR { get; set; }
        public short REGGAN { get; set; }
        public string INGBRU { get; set; }
        public DateTime FECALT { get; set; }
        public string OBSERV { get; set; }
        public short CATEGO { get; set; }
        public bool HABILI { get; set; }
        public string CAUSA { get; set; }
        public string TRANSP { get; set; }
        public int NROPRO { get; set; }
        public short CONGAN { get; set; }
        public string BANCO { get; set; }
        public string CBU { get; set; }
        public string RESPON { get; set; }
        public string PATH { get; set; }
        public DateTime FECNAC { get; set; }
        public decimal LIMCTA { get; set; }
        public decimal MONTO1 { get; set; }
        public decimal MONTO2 { get; set; }
        public short VENDED { get; set; }
        public string CUENTA { get; set; }
        public string NROCAI { get; set; }
        public DateTime FECCAI { get; set; }
        public int ALIIBR { get; set; }
        public string TEXTO1 { get; set; }
        public string TEXTO2 { get; set; }
        public int NUMER1 { get; set; }
        public int NUMER2 { get; set; }
        public DateTime FECHA1 { get; set; }
        public DateTime FECHA2 { get; set; }
        public bool BOOLE1 { get; set; }
        public bool BOOLE2 { get; set; }
        public short MONEDA { get; set; }
        public int WOOID { get; set; }
        public short PERMISO { get; set; }
        public string PASSWD { get; set; }
        public DateTime ACTIVO { get; set; }
        public bool NOPERC { get; set; }
    }
    /// <summary>
    /// Summary row for one current account; the ten properties marked EsVisible are the ones with
    /// Display labels, and the remaining properties carry no presentation attribute at all.
    /// </summary>
    public class CuentaCorriente
    {
        [Display(Name = "Número")]
        [EsVisible]
        public string Ctacte { get; set; }
        [Display(Name = "Nombre")]
        [EsVisible]
        public string Nombre { get; set; }
        [Display(Name = "CUIT")]
        [EsVisible]
        public string Cuit { get; set; }
        [Display(Name = "Tipo")]
        [EsVisible]
        public string Tipo_Cuenta { get; set; }
        [Display(Name = "Teléfono")]
        [EsVisible]
        public string Telefo { get; set; }
        [Display(Name = "Localidad")]
        [EsVisible]
        public string NomLoc { get; set; }
        [Display(Name = "Representante")]
        [EsVisible]
        public string Repres { get; set; }
        [Display(Name = "Categoría")]
        [EsVisible]
        public string Catego { get; set; }
        /// <summary>
        /// The only nullable date in this class, so a missing value stays null instead of becoming
        /// DateTime.MinValue.
        /// </summary>
        [Display(Name = "Desde")]
        [EsVisible]
        public DateTime? FecVen { get; set; }

        [Display(Name = "Saldo")]
        [EsVisible]
        public decimal Saldo { get; set; }
        public decimal LimiteCuenta { get; set; }
        public bool Habilitado { get; set; }
        public string Nomven { get; set; }
        public string NomPro { get; set; }
        public string NomLar { get; set; }
        public int Dias { get; set; }
        public string Primar { get; set; }
        public decimal Neto { get; set; }
        public string Observaciones { get; set; }
        public string NomCat { get; set; }
    }
    /// <summary>
    /// One movement line; Asiento, Observacion, Tasa and Neto have Display labels but no EsVisible
    /// marker, unlike the other labelled columns.
    /// </summary>
    public class MovimientoCtaCte
    {
        
        [Display(Name = "Asiento")]
        public int Asiento { get; set; }
        [Display(Name = "Fecha")]
        [EsVisible]
        public DateTime Fecha { get; set; }
        [Display(Name = "Concepto")]
        [EsVisible]
        public string Concepto { get; set; }
        /// <summary>
        /// Carries a Link attribute with button settings (idButton DescargarComprobante and a print
        /// icon style) but no Display name, unlike its neighbours.
        /// </summary>
        [Link(ModoBoton =false,SoloTexto =true,idButton ="DescargarComprobante",ToolTip ="Descargar Comprobante",StyleCss ="e-icons e-print")]
        [EsVisible]
        public string comprobantePDF { get; set; }
        [Display(Name = "Días")]
        [EsVisible]
        public int Dias { get; set; }
        [Display(Name = "Debe")]
        [EsVisible]
        public decimal Debe { get; set; }
        [Display(Name = "Haber")]
        [EsVisible]
        public decimal Haber { get; set; }
        [Display(Name = "Saldo")]
        [EsVisible]
        public decimal Saldo { get; set; }
        [Display(Name = "Observación")]
        public string Observacion { get; set; }
        [Display(Name = "Tasa")]
        public decimal Tasa { get; set; }
        [Display(Name = "Neto")]
        public decimal Neto { get; set; }
    }
    public class CuentaCorrienteFilter
    {
        [Display(Name = "Cuenta")]
        [Finder]
        public string Cuenta { get; set; }
        /// <summary>
        /// Defaults cover the month before construction; AddMonths clamps the day, so a filter
        /// built on a 31st whose previous month has 30 days starts on that month's 30th.
        /// </summary>
        [Display(Name = "Desde")]
        public DateTime FechaDesde { get; set; } = DateTime.Now.AddMonths(-1);
        [Display(Name = "Hasta")]
        public DateTime FechaHasta { get; set; } = DateTime.Now;
        [Display(Name = "Solo Pendientes")]
        public bool SoloPendientes { get; set; } = true;
    }
    /// <summary>
    /// Same window pattern as the other filters but reaching 15 days back with AddDays, which keeps
    /// the time of day; Cliente and Estado default to 0 and carry the Finder marker.
    /// </summary>
    public class PedidosFilter
    {
        [DisplayName("Cliente")]
        [Finder]
        public int Cliente { get; set; } = 0;
        [DisplayName("Desde")]
        public DateTime Desde { get; set; } = DateTime.Now.AddDays(-15);
        [DisplayName("hasta")]
        public DateTime Hasta { get; set; } = DateTime.Now;
        [DisplayName("Estado")]
        [Finder]
        public int Estado { get; set; } = 0;
    }
    /// <summary>
    /// Same columns as MovimientoCtaCte without comprobantePDF, except that Asiento is marked
    /// EsVisible here.
    /// </summary>
    public class Pedidos
    {
        [Display(Name = "Asiento")]
        [EsVisible]
        public int Asiento { get; set; }
        [Display(Name = "Fecha")]
        [EsVisible]
        public DateTime Fecha { get; set; }
        [Display(Name = "Concepto")]
        [EsVisible]
        public string Concepto { get; set; }
        [Display(Name = "Días")]
        [EsVisible]
        public int Dias { get; set; }
        [Display(Name = "Debe")]
        [EsVisible]
        public decimal Debe { get; set; }
        [Display(Name = "Haber")]
        [EsVisible]
        public decimal Haber { get; set; }
        [Display(Name = "Saldo")]
        [EsVisible]
        public decimal Saldo { get; set; }
        [Display(Name = "Observación")]
        public string Observacion { get; set; }
        [Display(Name = "Tasa")]
        public decimal Tasa { get; set; }
        [Display(Name = "Neto")]
        public decimal Neto { get; set; }
    }
    /// <summary>
    /// Profile form for a user: most data fields are ReadOnly(true), while MAIL has no ReadOnly
    /// attribute but an EditButton, and PREFERENCIAPRECIO (a Dropdown) and BENEFICIO are explicitly
    /// ReadOnly(false).
    /// </summary>
    public class UsuarioInfoModel
    {
        #region ' DATOS'
        [Display(Name = "Usuario")]
        [ReadOnly(true)]
        public int NUMINT { get; set; }
        [Display(Name = "Mail")]
        [PlaceHolder(Text = "No hay un mail registrado")]
        [EditButton(idButton ="EditarMail",ToolTip ="Editar mail del usuario") ]
        public string MAIL { get; set; }
        [Display(Name = "Nombre")]
        [ReadOnly(true)]
        public string NOMBRE { get; set; }
        [Display(Name = "Dirección")]
        [ReadOnly(true)]
        [PlaceHolder(Text = "No hay una dirección registrada")]
        public string DIRECCION { get; set; }
        [Display(Name = "Teléfono")]
        [ReadOnly(true)]
        public string TELEFO { get; set; }
        [Display(Name = "CUIT")]
        [ReadOnly(true)]
        public string CUIT { get; set; }
        [Display(Name = "Código Postal")]
        [PlaceHolder(Text = "No hay un Código Postal registrado")]
        [ReadOnly(true)]
        public string CODPOS { get; set; }
        [Display(Name = "Preferencia de precio")]
        [ReadOnly(false)]
        [Dropdown]
        public int PREFERENCIAPRECIO {  get; set; }
        /// <summary>
        /// Held as text, whereas DTOXPAGO just below is a decimal.
        /// </summary>
        [Display(Name = "Descuento General")]
        [ReadOnly(true)]
        public string DTOGENERAL { get; set; }
        [Display(Name = "Descuento por Pago")]
        [ReadOnly(true)]
        public decimal DTOXPAGO { get; set; }
        [Display(Name = "Beneficio general")]
        [ReadOnly(false)]
        public decimal BENEFICIO { get; set; }
        /// <summary>
        /// Raw image bytes with only a Display name; null until assigned.
        /// </summary>
        [Display(Name = "Logo")]
        public byte[] LOGO { get; set; }
        /// <summary>
        /// The only property in this region without a Display name; marked IsPassword and
        /// ReadOnly(true).
        /// </summary>
        [IsPassword]
        [ReadOnly(true)]
        public string Contraseña { get; set; }

        #endregion
        /// <summary>
        /// Each instance builds its own ButtonModel objects from cs values when constructed, so
        /// changing one model's buttons does not affect another model's.
        /// </summary>
        public ButtonModel CambiarContraseña { get; set; } = new ButtonModel() { Name = cs.cambiar_contraseña_Name, Text = cs.cambiar_contraseña_Text, ToolTip =cs.cambiar_contraseña_ToolTip, Style = cs.EstiloBoton, RgbColor = cs.GetRgbColorModal };
        public ButtonModel GuardarInfo { get; set; } = new ButtonModel() { Name = cs.función_GuardarInfo, Text = cs.función_GuardarInfo_Text, ToolTip = cs.función_GuardarInfo_ToolTip, Style = cs.EstiloBoton, RgbColor = cs.GetRgbColorModal };

    }
    /// <summary>
    /// Reduced profile with the same NUMINT, MAIL, NOMBRE and Contraseña attributes and the same
    /// two buttons as UsuarioInfoModel.
    /// </summary>
    public class VendedorInfoModel
    {
        #region ' DATOS'
        [Display(Name = "Usuario")]
        [ReadOnly(true)]
        public int NUMINT { get; set; }
        [Display(Name = "Mail")]
        [PlaceHolder(Text = "No hay un mail registrado")]
        [EditButton(idButton = "EditarMail", ToolTip = "Editar mail del usuario")]
        public string MAIL { get; set; }
        [Display(Name = "Nombre")]
        [ReadOnly(true)]
        public string NOMBRE { get; set; }
        [IsPassword]
        [ReadOnly(true)]
        public string Contraseña { get; set; }
        #endregion
        public ButtonModel CambiarContraseña { get; set; } = new ButtonModel() { Name = cs.cambiar_contraseña_Name, Text = cs.cambiar_contraseña_Text, ToolTip = cs.cambiar_contraseña_ToolTip, Style = cs.EstiloBoton, RgbColor = cs.GetRgbColorModal };
        public ButtonModel GuardarInfo { get; set; } = new ButtonModel() { Name = cs.función_GuardarInfo, Text = cs.función_GuardarInfo_Text, ToolTip = cs.función_GuardarInfo_ToolTip, Style = cs.EstiloBoton, RgbColor = cs.GetRgbColorModal };

    }
}
