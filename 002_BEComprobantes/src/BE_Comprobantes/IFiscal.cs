/*
 * Declares what a fiscal printer driver exposes: connection settings (port, speed, IP), limits for
 * tickets and invoices, header and footer lines, X and Z closings, last-number queries and a set
 * of steps for printing the voucher held in CCon. The steps from IniciarConexion to FinConexion
 * each return a success flag. The interface itself imposes no order among them.
 */
using System;
using System.Data;

namespace BE_Comprobantes
{
    /// <summary>
    /// Driver de controlador fiscal; lo implementan los drivers del escritorio.
    /// </summary>
    public interface IFiscal
    {
        /// <summary>
        /// Unlike ICAE's events, these pass a source and a message rather than an error code and a
        /// description.
        /// </summary>
        delegate void HayErrorEventHandler(string source, string mensaje);
        delegate void HayAvisoEventHandler(string source, string mensaje);

        event HayErrorEventHandler HayError;
        event HayAvisoEventHandler HayAviso;

        string Puerto { get; set; }
        int Velocidad { get; set; }
        bool TicketsEnFacturaB { get; set; }
        decimal LimiteTicketB { get; set; }
        decimal LimiteFacturaA { get; set; }
        BEComproCon CCon { get; set; }
        string NroIP { get; set; }

        void GeneraReportesPorFechas(DateTime desde, DateTime hasta, string strPath);
        void GeneraReportesPendientes(string strPath);
        void SetEncabezado(int linea, string texto);
        void SetCola(int linea, string texto);
        void CierreX();
        void CierreZ();
        void TiroComando(string strcmd);
        void AbroCajon();
        int UltimoNroFacA();
        int UltimoNroFacB();
        int UltimoNroNCRA();
        int UltimoNroNCRB();
        int UltimoTicket();
        int NumeroActual();
        int PtoVta();
        bool EstaLista();
        bool EstaEnProceso();
        decimal SubtotalNeto();
        decimal Total();
        string GetEncabezado(int linea);
        string GetCola(int linea);
        bool IniciarConexion();
        bool DatosCliente();
        bool InicioComprobante();
        /// <summary>
        /// Each item arrives as a DataRow, so the driver reads whatever columns it needs from it;
        /// the interface names none.
        /// </summary>
        bool ImprimeItem(DataRow r);
        bool ImprimeTextoExtra(string s);
        bool ImprimoPercepciones();
        bool ImprimoDescuentos();
        bool ImprimoPagos();
        bool FinComprobante();
        bool CancelaComprobante();
        bool FinConexion();
        bool ImprimeComprobante();
        bool ImprimeComprobanteNoFiscal();
    }
}
