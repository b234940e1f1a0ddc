namespace BE_Comprobantes
{
    using System;
    using System.Data;
    using System.Net.Http;
    using System.Text;
    using System.Threading.Tasks;
    using static Comunes.FuncionesComunes;
    using BE_Comprobantes.b;

    /// <summary>Signs of a voucher type (COMPROBANTES.SIGNO_, SIGSTK_, SIGCPR_).</summary>
    public static class ISignos
    {
        public const string Positivo = "+";
        public const string Negativo = "-";
    }

    /// <summary>Behaviours of the voucher type that the desktop sales forms read.</summary>
    public partial class BEComprobantes
    {
        private const string CON_LOCALIDAD_ENTREGA = "CON_LOCALIDAD_ENTREGA";
        private const string NO_CAMBIAR_ARTICULO_POR_REGLA = "NO_CAMBIAR_ARTICULO_POR_REGLA";
        private const string NO_CARGAR_A_MANO_SI_TIENE_REGLA = "NO_CARGAR_A_MANO_SI_TIENE_REGLA";
        private const string BOTON_CANTIDADES_HISTORICAS = "BOTON_CANTIDADES_HISTORICAS";
        private const string OBRA_SIN_CUENTA = "OBRA_SIN_CUENTA";

        /// <summary>The voucher asks for the locality where the goods are delivered.</summary>
        public bool ConLocalidadEntrega { get { return Compor(CON_LOCALIDAD_ENTREGA) == mysql.FLAGAPROBADO; } }

        /// <summary>Lines brought by a rule keep their article.</summary>
        public bool NoCambiarArticuloPorRegla { get { return Compor(NO_CAMBIAR_ARTICULO_POR_REGLA) == mysql.FLAGAPROBADO; } }

        /// <summary>While rules of another voucher are pending, lines are not typed by hand.</summary>
        public bool NoCargarAManoSiTieneReglaDeOtro { get { return Compor(NO_CARGAR_A_MANO_SI_TIENE_REGLA) == mysql.FLAGAPROBADO; } }

        /// <summary>The voucher shows the button that brings the quantities of past vouchers.</summary>
        public bool BotonCantidadesHistoricas { get { return Compor(BOTON_CANTIDADES_HISTORICAS) == mysql.FLAGAPROBADO; } }

        /// <summary>Works (obras) are chosen from all works, not only the account's.</summary>
        public bool ObraSinCuenta { get { return Compor(OBRA_SIN_CUENTA) == mysql.FLAGAPROBADO; } }

        /// <summary>The voucher on screen is a saved one being modified (set by the form that loads it).</summary>
        public bool ComproModif { get; set; }

        /// <summary>The general cost centre of the voucher (the one its lines take when CenCosGral).</summary>
        public short CCostoGral { get { return CentroDeCostoGral; } }

        /// <summary>
        /// Key of a source line offered by a rule: origin voucher, voucher id and line id, as the
        /// rules form marks them.
        /// </summary>
        public static string ClaveOrigenRegla(string origen, int idComprobante, int idFila)
        {
            return NNString(origen).Trim() + "|" + idComprobante.ToString() + "|" + idFila.ToString();
        }

        /// <summary>The key of a source line from its row (columns Origen, IDC and CodID).</summary>
        public static string ClaveOrigenRegla(DataRow r)
        {
            string Celda(string col) => r.Table.Columns.Contains(col) ? NNString(r[col]) : string.Empty;
            return ClaveOrigenRegla(Celda("Origen"), NNInt32(Celda("IDC")), NNInt32(Celda("CodID")));
        }
    }

    public partial class BEComproCon
    {
        /// <summary>Name of the detail column that holds the article code (the key of a line).</summary>
        public string ColumnaParaElKeydelDtDet { get { return DtDet().Columns[(int)dd.CODIGO].ColumnName; } }

        /// <summary>
        /// Sends the voucher's document (the JSON body built by the caller, with the PDF in Base64)
        /// to the document service at the address given; True when the service accepts it.
        /// </summary>
        public async Task<bool> PostUploadComprobanteDigitalmaAsync(string direccion, string cuerpo, int nroAsi)
        {
            if (!Uri.TryCreate(NNString(direccion), UriKind.Absolute, out Uri uri)) return false;
            try
            {
                using (var cli = new HttpClient())
                {
                    var contenido = new StringContent(NNString(cuerpo), Encoding.UTF8, "application/json");
                    HttpResponseMessage r = await cli.PostAsync(uri, contenido).ConfigureAwait(false);
                    return r.IsSuccessStatusCode;
                }
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
