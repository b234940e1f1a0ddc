/*
 * Declares the contract for clients that authorize vouchers with AFIP. Two enums choose the
 * environment and the AFIP web service. ICAE groups the calls for each service (CAE requests, WSFE
 * queries, WSLSP adjustments, WSREMCARNE remito queries) together with the voucher objects,
 * credentials, URLs and the error and warning events they use. BECuentas, further down, calls only
 * ValidarInscripcionPersona and reads a non-null CUENTAS as a person found in the registry.
 */
using System;
using System.Data;
using SylaVel;

namespace BE_Comprobantes
{
    /// <summary>
    /// Modo de trabajo contra los servicios de AFIP. Modo1/Modo2 son los nombres con que el
    /// escritorio elige homologación y producción.
    /// </summary>
    public enum ModosCAE
    {
        Testing,
        Produccion,
        /// <summary>
        /// Aliases take the value of the member they name, so Modo1, Homologacion and TEST are all
        /// 0 and PRD is 1. Enum.ToString on a shared value may return any of its names, so compare
        /// values, not names.
        /// </summary>
        Modo1 = Testing,
        Modo2 = Produccion,
        Homologacion = Testing,
        TEST = Testing,
        PRD = Produccion,
        /// <summary>
        /// WSFE has no initializer, so it takes the previous member's value plus one. PRD is 1,
        /// which makes WSFE 2, a value no other member has.
        /// </summary>
        WSFE
    }

    /// <summary>
    /// Servicio de AFIP al que se pide la autorización.
    /// </summary>
    public enum ServiciosCAE
    {
        /// <summary>
        /// Members without initializers count up from 0, so wsfe is 0 and
        /// LiquidacionSecundariaGranos is 8. The aliases below only reuse these values and add
        /// none.
        /// </summary>
        wsfe,
        wsfex,
        wslsp,
        wsmtxca,
        wsremcarne,
        ws_sr_constancia_inscripcion,
        wsbfe,
        LiquidacionPrimariaGranos,
        LiquidacionSecundariaGranos,
        Facturacion = wsfe,
        Factura = wsfe,
        Dummy = wsfe,
        Exportacion = wsfex,
        FacturaE = wsfex,
        Liquidacion = wslsp,
        LIQUIDACIONAVICOLA = wslsp,
        RemitoCarne = wsremcarne,
        PadronPersona = ws_sr_constancia_inscripcion,
        Bono = wsbfe
    }

    /// <summary>
    /// Cliente de autorización de comprobantes (CAE) que el programa entrega a los helpers de
    /// comprobantes.
    /// </summary>
    public interface ICAE
    {
        /// <summary>
        /// These delegates are nested in the interface, so handlers are typed as
        /// ICAE.HayAvisoEventHandler and ICAE.HayErrorEventHandler. Both receive an error code and
        /// its description.
        /// </summary>
        delegate void HayAvisoEventHandler(string argCodErr, string argDescErr);
        delegate void HayErrorEventHandler(string argCodErr, string argDescErr);

        event HayAvisoEventHandler HayAviso;
        event HayErrorEventHandler HayError;

        BEComproCon CCon { get; set; }
        BEComproNoCon CNoC { get; set; }
        ModosCAE Modo { get; set; }
        ServiciosCAE Servicio { get; set; }
        bool ConDebug { get; set; }
        string OtroCUIT { get; set; }
        byte[] LastPDF { get; }
        string StrTokenAut { get; set; }
        string StrSignAut { get; set; }
        string UrlAuth { get; set; }
        string UrlService { get; set; }

        /// <summary>
        /// A default argument comes from the declaration of the type the call goes through. A call
        /// on an ICAE variable therefore passes false, whatever default an implementing class
        /// declares.
        /// </summary>
        bool SolicitarCAE(bool soloXml = false);
        bool SolicitarCAEA();
        int SolicitarUltNro(short ptoVta, string letra, string sCom);
        short GetCodCompro(string sCom, string sLetra);
        /// <summary>
        /// BECuentas.ValidarCuentaAFIP calls the overload with ref and treats a null result as the
        /// CUIT not being found, with the reason left in strErr.
        /// </summary>
        CUENTAS ValidarInscripcionPersona(long cuitPersona, ref string strErr);
        CUENTAS ValidarInscripcionPersona(long cuitPersona);

        bool WSFE_TieneCAE(ref MOVCONTABLES mov, int numero, short codCom, int ptoVta);
        int WSFE_UltimoNumero(short codCom, int ptoVta);
        string WSFE_ConsultaMonedas();
        string WSFE_ConsultaTiposCbte();
        string WSFE_ConsultaTrubutos();
        string WSFE_ConsultaOpcionales();
        string WSFE_ConsultaCompro(short ptoVta, int nro, short codCom);
        void WSPCI_Dummy();

        string WSLSP_ConsultaCompro(short ptoVta, int nro, short codCom);
        bool SePuedeAjustarLSP(ref string tex);
        bool SePuedeAjustarLSPAvicola(ref string tex);
        bool SePuedeAjustarLSP();
        bool SePuedeAjustarLSPAvicola();
        bool WSLSP_SendAjusteDeCredito();
        bool WSLSP_SendAjusteDeCreditoAvicola();

        /// <summary>
        /// The ConsultaRecibidos and ConsultaEmitidos overloads differ only in their trailing
        /// arguments. Each overload is a separate member that every implementation has to provide.
        /// </summary>
        string WSREMCARNE_ConsultaRecibidos(long cuitEmisor, DateTime desde, DateTime hasta, int nroPag, int estado, DataTable dtRem);
        string WSREMCARNE_ConsultaCompro(short ptoVta, int nro, short codCom, long cuit, DataTable dtArt, long cuitEmisor, long cuitReceptor);
        string WSREMCARNE_RegistrarRecepcion(long codRemito, string estado, ref bool ok);
        string WSREMCARNE_ConsultaRecibidos(long cuitEmisor, DateTime desde, DateTime hasta, int nroPag, int estado);
        string WSREMCARNE_ConsultaRecibidos(long cuitEmisor, DateTime desde, DateTime hasta, int nroPag);
        string WSREMCARNE_ConsultaRecibidos(long cuitEmisor, DateTime desde, DateTime hasta);
        string WSREMCARNE_ConsultaCompro(short ptoVta, int nro, short codCom, long cuitEmisor, DataTable dtArt);
        string WSREMCARNE_ConsultaEmitidos(short ptoVta, short codCom, DateTime desde, DateTime hasta, int nroPag, string estado);
        string WSREMCARNE_ConsultaEmitidos(short ptoVta, short codCom, DateTime desde, DateTime hasta, int nroPag);
        string WSREMCARNE_ConsultaEmitidos(short ptoVta, short codCom, DateTime desde, DateTime hasta);
        string WSREMCARNE_ConsultarUltimo(int ptoVta, short codCom, ref long ultNro);
        string WSREMCARNE_GetDomicilios(long nCuit = 0);
    }
}
