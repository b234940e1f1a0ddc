// Stand-in for the Hasar fiscal printer libraries (the FiscalPrinterLib OCX and the 2nd generation hfl.argentina library): simulated printers.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace FiscalPrinterLib
{
    public enum TiposDeTransporte { NINGUNO = 0, PUERTO_SERIE = 1, SOCKET_TCP = 2 }
    public enum TiposDeResumenIVA { RESUMEN_IVA_DOCUMENTO = 0, RESUMEN_IVA_JORNADA = 1 }
    public enum DocumentosIVA { DOCUMENTO_FISCAL = 0, DOCUMENTO_NO_FISCAL = 1 }
    public enum TiposDeEstacion { ESTACION_TICKET = 0, ESTACION_SLIP = 1 }
    public enum StateNibble { S_RECEIPT_NOT_OPENED = 0, S_RECEIPT_OPENED = 1, S_RECEIPT_PAYING = 2, S_NON_FISCAL_OPENED = 3 }

    public delegate void ProgresoDeteccionEventHandler(int Puerto, int Velocidad);
    public delegate void FlagsEventHandler(int Flags);
    public delegate void EventoCajonEventHandler(int Opened);
    public delegate void ImpresoraNoRespondeEventHandler(int CantidadReintentos);
    public delegate void PlainEventHandler();

    /// <summary>Numbered lines (header and trailer, document references) of the printer.</summary>
    public class Lineas
    {
        private readonly Dictionary<int, string> lines = new Dictionary<int, string>();

        public string this[int index]
        {
            get => lines.TryGetValue(index, out var s) ? s : string.Empty;
            set => lines[index] = value ?? string.Empty;
        }
    }

    /// <summary>
    /// A ready printer on the port it is given: it keeps the last number of each document kind,
    /// the open document's state (EstadoControlador, a StateNibble) and total, and its lines.
    /// </summary>
    [ProgId("FiscalPrinterLib.HASAR")]
    [ComVisible(true)]
    public class HASAR
    {
        private int lastA, lastBC, lastNcA, lastNcBC, lastNoFiscal;
        private bool openIsNC, openIsA, openIsDnfh;
        private decimal total;

        public event ProgresoDeteccionEventHandler ProgresoDeteccion;
        public event PlainEventHandler ImpresoraOK;
        public event PlainEventHandler ImpresoraOcupada;
        public event FlagsEventHandler EventoImpresora;
        public event FlagsEventHandler EventoFiscal;
        public event EventoCajonEventHandler EventoCajon;
        public event FlagsEventHandler ErrorImpresora;
        public event FlagsEventHandler ErrorFiscal;
        public event PlainEventHandler FaltaPapel;
        public event ImpresoraNoRespondeEventHandler ImpresoraNoResponde;

        public int Puerto { get; set; } = 1;
        public int Velocidad { get; set; } = 9600;
        public TiposDeTransporte Transporte { get; set; }
        public TiposDeResumenIVA ResumenIVA { get; set; }
        public bool PrecioBase { get; set; } = true;
        public bool ImpuestoInternoPorMonto { get; set; }
        public int EstadoControlador { get; private set; } = (int)StateNibble.S_RECEIPT_NOT_OPENED;
        public Lineas Encabezado { get; } = new Lineas();
        public Lineas DocumentoDeReferencia { get; } = new Lineas();
        public int UltimoDocumentoFiscalA => lastA;
        public int UltimoDocumentoFiscalBC => lastBC;
        public int UltimaNotaCreditoA => lastNcA;
        public int UltimaNotaCreditoBC => lastNcBC;

        /// <summary>
        /// Empty in this stub, so no port is opened and no printer is contacted, unlike the
        /// library, which starts communication with the fiscal controller on Puerto at Velocidad
        /// here.
        /// </summary>
        public void Comenzar()
        {
        }

        public void Finalizar()
        {
        }

        /// <summary>
        /// No port is probed: this raises one progress report for the preset Puerto and Velocidad
        /// and then ImpresoraOK, so detection always succeeds, unlike the library, which searches
        /// for a responding controller.
        /// </summary>
        public void AutodetectarControlador()
        {
            ProgresoDeteccion?.Invoke(Puerto, Velocidad);
            ImpresoraOK?.Invoke();
        }

        public void AutodetectarModelo()
        {
        }

        public void ConfigurarControladorCompleto(bool imprimir, bool defaults, string limiteTicket, string limiteFactura,
            object a5 = null, object a6 = null, object a7 = null, object a8 = null)
        {
        }

        /// <summary>
        /// The command is ignored and nothing is sent, unlike the library, which passes the raw
        /// command to the fiscal printer.
        /// </summary>
        public void Enviar(string comando)
        {
        }

        public void AbrirCajonDeDinero()
        {
            EventoCajon?.Invoke(1);
        }

        public void ReporteX()
        {
        }

        /// <summary>
        /// Only the document state is reset here; no daily closing is printed and the last document
        /// numbers are kept, unlike the library's Z report, which closes the fiscal day.
        /// </summary>
        public void ReporteZ()
        {
            EstadoControlador = (int)StateNibble.S_RECEIPT_NOT_OPENED;
        }

        /// <summary>Initialization data; the fifth answer is the point of sale.</summary>
        public void ObtenerDatosDeInicializacion([Optional] ref object cuit, [Optional] ref object razonSocial, [Optional] ref object serie,
            [Optional] ref object fecha, [Optional] ref object puntoDeVenta)
        {
            puntoDeVenta = 1;
        }

        public void DatosCliente(string nombre, string documento, object tipoDocumento, object responsabilidadIVA, string domicilio = "")
        {
        }

        public void TratarDeCancelarTodo()
        {
            EstadoControlador = (int)StateNibble.S_RECEIPT_NOT_OPENED;
            total = 0m;
        }

        /// <summary>Opens a fiscal document; document kinds "A"/"B"... as the caller's ids (even numbers are A, credit notes above 'R').</summary>
        public void AbrirComprobanteFiscal(object tipo)
        {
            Open(tipo, false);
        }

        /// <summary>Opens a non-fiscal homologated document (credit notes).</summary>
        public void AbrirDNFH(object tipo)
        {
            Open(tipo, true);
        }

        private void Open(object tipo, bool dnfh)
        {
            string t = Convert.ToString(tipo) ?? string.Empty;
            openIsDnfh = dnfh;
            openIsNC = dnfh;
            openIsA = t.IndexOf('A') >= 0 || t == "1" || t == "3";
            total = 0m;
            EstadoControlador = (int)StateNibble.S_RECEIPT_OPENED;
        }

        public void ImprimirItem(string descripcion, object cantidad, object precio, object iva, object impuestosInternos)
        {
            total += Convert.ToDecimal(cantidad) * Convert.ToDecimal(precio);
        }

        public void ImprimirTextoFiscal(string texto)
        {
        }

        public void EspecificarPercepcionGlobal(string descripcion, object monto)
        {
            total += Convert.ToDecimal(monto);
        }

        public void DescuentoGeneral(string descripcion, object monto, bool enNegativo)
        {
            total += enNegativo ? -Convert.ToDecimal(monto) : Convert.ToDecimal(monto);
        }

        public void Subtotal(bool imprimir, [Optional] ref object reservado, [Optional] ref decimal subtotal)
        {
            subtotal = total;
        }

        public void LeerMontoTotal(DocumentosIVA documento, ref decimal monto)
        {
            monto = total;
        }

        /// <summary>A payment; resto is what remains to pay.</summary>
        public void ImprimirPago(string descripcion, object monto, string extra, ref decimal resto)
        {
            EstadoControlador = (int)StateNibble.S_RECEIPT_PAYING;
            resto = Math.Max(0m, total - Convert.ToDecimal(monto));
        }

        public void CerrarComprobanteFiscal()
        {
            if (openIsA) { if (openIsNC) lastNcA++; else lastA++; }
            else { if (openIsNC) lastNcBC++; else lastBC++; }
            EstadoControlador = (int)StateNibble.S_RECEIPT_NOT_OPENED;
        }

        public void CerrarDNFH()
        {
            CerrarComprobanteFiscal();
        }

        public void CancelarComprobante()
        {
            TratarDeCancelarTodo();
        }

        public void AbrirComprobanteNoFiscal(TiposDeEstacion estacion)
        {
            EstadoControlador = (int)StateNibble.S_NON_FISCAL_OPENED;
        }

        public void ImprimirTextoNoFiscal(string texto)
        {
        }

        public void CerrarComprobanteNoFiscal(object copias)
        {
            lastNoFiscal++;
            EstadoControlador = (int)StateNibble.S_RECEIPT_NOT_OPENED;
        }

        /// <summary>
        /// No flag bits are decoded here: any non-zero value only gets its number appended to a
        /// fixed text.
        /// </summary>
        public string DescripcionStatusImpresor(int flags)
        {
            return flags == 0 ? "OK" : "Estado impresora " + flags;
        }

        public string DescripcionStatusFiscal(int flags)
        {
            return flags == 0 ? "OK" : "Estado fiscal " + flags;
        }
    }
}

namespace hfl.argentina
{
    /// <summary>Text attributes and customer codes of the 2nd generation library.</summary>
    public class Hasar_Funcs
    {
        public enum TiposDeDocumentoCliente { Sin_calificador = 0, CUIT = 1, LibretaCivica = 2, Cedula_De_Identidad = 3, LibretaEnrolamiento = 4, Documento_Nacional_de_Identidad = 5, Pasaporte = 6 }
        public enum TiposDeResponsabilidadesCliente { ResponsableInscripto = 1, ResponsableNoInscripto = 2, NoResponsable = 3, ConsumidorFinal = 4, ResponsableMonotributista = 5, ResponsableNoCategorizado = 6, Exento = 7 }

        public class AtributosDeTexto
        {
            public bool Negrita { get; private set; }
            public bool Centrado { get; private set; }
            public bool DobleAncho { get; private set; }

            public void setNegrita(bool value) => Negrita = value;
            public void setCentrado(bool value) => Centrado = value;
        }
    }

    /// <summary>The printer's own state flags.</summary>
    public class Estados_Fiscales_RG3561
    {
        public class EstadoImpresora
        {
            public bool getCajonAbierto() => false;
            public bool getErrorImpresora() => false;
            public bool getFaltaPapelJournal() => false;
            public bool getFaltaPapelReceipt() => false;
            public bool getImpresoraOcupada() => false;
            public bool getImpresoraOffLine() => false;
            public bool getTapaAbierta() => false;
        }
    }

    public delegate void EventoImpresoraHandler(Estados_Fiscales_RG3561.EstadoImpresora printer);
    public delegate void EventoComandoHandler();

    /// <summary>
    /// A ready 2nd generation printer reached by IP: it keeps the last number of each document type,
    /// the open document and its amounts (in cents), and its header and footer lines.
    /// </summary>
    public class HasarImpresoraFiscalRG3561
    {
        public enum TiposComprobante
        {
            Factura_A = 1, Factura_B = 6, NotaCreditoA = 3, Nota_De_Credito_B = 8, Tique = 83,
            Tique_Factura_A = 81, Tique_Factura_B = 82, Tique_Nota_Credito_A = 112, Tique_Nota_Credito_B = 113,
            Tique_Nota_Debito_A = 115, Tique_Nota_Debito_B = 116
        }
        public enum TipoReporte { CierreX, CierreZ }
        public enum TiposDeEstacion { TFT_Ticket, TFT_Slip }
        public enum ZonasDeLineasDeUsuario { Header, Footer }
        public enum CondicionesIVA { IVA_INCLUIDO, IVA_NO_INCLUIDO, Exento, No_Gravado }
        public enum ModosDeMonto { Estandard, Anulacion }
        public enum ModosDeImpuestosInternos { Neto, Porcentual }
        public enum ModosDeDisplay { Estandard, No_Display }
        public enum ModosDePrecio { Unitario, Total }
        public enum ModosDePago { Pago, Ultimo_vuelto_en_efectivo }
        public enum TiposTributos { ImpuestosNacionales, ImpuestosProvinciales, ImpuestosMunicipales, Otros }
        public enum EstadosFiscales { SinComprobanteEnCurso, ComprobanteEnCurso, EnPago }

        /// <summary>The answer to a state query: the last number of the type asked and the internal state.</summary>
        public class RespuestaConsultarEstado
        {
            private readonly int last;
            private readonly EstadosFiscales state;

            internal RespuestaConsultarEstado(int last, EstadosFiscales state)
            {
                this.last = last;
                this.state = state;
            }

            public int getNumeroUltimoComprobante() => last;
            public EstadosFiscales getEstadoInterno() => state;
        }

        public class RespuestaConsultarDatosInicializacion
        {
            /// <summary>
            /// Always 1 in this stub, unlike the library, which gives the point of sale configured
            /// in the printer.
            /// </summary>
            public int getNumeroPos() => 1;
        }

        public class RespuestaConsultarSubtotal
        {
            private readonly double bas, subtotal;

            internal RespuestaConsultarSubtotal(double bas, double subtotal)
            {
                this.bas = bas;
                this.subtotal = subtotal;
            }

            public double getMontoBase() => bas;
            public double getSubtotal() => subtotal;
        }

        public class RespuestaConsultarZona
        {
            private readonly string text;

            internal RespuestaConsultarZona(string text)
            {
                this.text = text;
            }

            public string getDescripcion() => text;
        }

        private readonly Dictionary<TiposComprobante, int> last = new Dictionary<TiposComprobante, int>();
        private readonly Dictionary<string, string> zones = new Dictionary<string, string>();
        private TiposComprobante? open;
        private double netCents, totalCents;

        public event EventoImpresoraHandler eventoImpresora;
        public event EventoComandoHandler eventoComandoEnProceso;
        public event EventoComandoHandler eventoComandoProcesado;

        /// <summary>
        /// Empty in this stub, so no connection is made to the ip, unlike the library, which
        /// connects to the printer there.
        /// </summary>
        public void conectar(string ip, int port = 0)
        {
        }

        private void Command()
        {
            eventoComandoEnProceso?.Invoke();
            eventoComandoProcesado?.Invoke();
        }

        public RespuestaConsultarEstado ConsultarEstado(TiposComprobante tipo)
        {
            return new RespuestaConsultarEstado(last.TryGetValue(tipo, out var n) ? n : 0, open.HasValue ? EstadosFiscales.ComprobanteEnCurso : EstadosFiscales.SinComprobanteEnCurso);
        }

        public RespuestaConsultarEstado ConsultarEstado()
        {
            return new RespuestaConsultarEstado(open.HasValue && last.TryGetValue(open.Value, out var n) ? n : 0, open.HasValue ? EstadosFiscales.ComprobanteEnCurso : EstadosFiscales.SinComprobanteEnCurso);
        }

        public RespuestaConsultarDatosInicializacion ConsultarDatosInicializacion() => new RespuestaConsultarDatosInicializacion();

        /// <summary>
        /// Always a fresh state with every flag false, unlike the library, which gives the state
        /// the printer last reported.
        /// </summary>
        public Estados_Fiscales_RG3561.EstadoImpresora ObtenerUltimoEstadoImpresora() => new Estados_Fiscales_RG3561.EstadoImpresora();

        public RespuestaConsultarSubtotal ConsultarSubtotal() => new RespuestaConsultarSubtotal(netCents, totalCents);

        public void ConfigurarZona(int linea, Hasar_Funcs.AtributosDeTexto atributos, string texto, TiposDeEstacion estacion, ZonasDeLineasDeUsuario zona)
        {
            zones[zona + ":" + linea] = texto ?? string.Empty;
            Command();
        }

        public RespuestaConsultarZona ConsultarZona(int linea, TiposDeEstacion estacion, ZonasDeLineasDeUsuario zona)
        {
            return new RespuestaConsultarZona(zones.TryGetValue(zona + ":" + linea, out var s) ? s : string.Empty);
        }

        public void CerrarJornadaFiscal(TipoReporte tipo)
        {
            Command();
        }

        public void AbrirCajonDinero()
        {
            Command();
        }

        public void CargarDatosCliente(string nombre, string documento, Hasar_Funcs.TiposDeResponsabilidadesCliente responsabilidad,
            Hasar_Funcs.TiposDeDocumentoCliente tipoDocumento, string domicilio, string linea2, string linea3, string linea4)
        {
            Command();
        }

        public void AbrirDocumento(TiposComprobante tipo)
        {
            open = tipo;
            netCents = 0;
            totalCents = 0;
            Command();
        }

        public void ImprimirItem(string descripcion, double cantidad, double importe, CondicionesIVA condicion, double impuestosInternos,
            ModosDeMonto modoMonto, ModosDeImpuestosInternos modoImpuestos, double alicuota, ModosDeDisplay display, ModosDePrecio modoPrecio, string codigo)
        {
            double amount = (modoPrecio == ModosDePrecio.Unitario ? cantidad * importe : importe) * 100.0;
            totalCents += amount;
            netCents += condicion == CondicionesIVA.IVA_INCLUIDO && alicuota > 0 ? amount / (1 + alicuota / 100.0) : amount;
            Command();
        }

        public void ImprimirTextoFiscal(Hasar_Funcs.AtributosDeTexto atributos, string texto)
        {
            Command();
        }

        public void ImprimirOtrosTributos(TiposTributos tipo, string descripcion, double baseImponible, double importe)
        {
            totalCents += importe * 100.0;
            Command();
        }

        public void ImprimirDescuentoItem(string descripcion, double monto, ModosDeDisplay display, ModosDePrecio modoPrecio)
        {
            totalCents -= monto * 100.0;
            netCents -= monto * 100.0;
            Command();
        }

        /// <summary>
        /// The payment is ignored and the state never becomes EnPago, unlike the library, where
        /// paying moves the open document into payment.
        /// </summary>
        public void ImprimirPago(string descripcion, double monto, ModosDePago modo)
        {
            Command();
        }

        /// <summary>Closes the open document and gives it the next number of its type.</summary>
        public void CerrarDocumento()
        {
            if (open.HasValue) last[open.Value] = (last.TryGetValue(open.Value, out var n) ? n : 0) + 1;
            open = null;
            Command();
        }

        public void Cancelar()
        {
            open = null;
            Command();
        }
    }
}
