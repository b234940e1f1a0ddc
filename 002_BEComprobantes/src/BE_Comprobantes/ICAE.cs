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
        Modo1 = Testing,
        Modo2 = Produccion
    }

    /// <summary>
    /// Servicio de AFIP al que se pide la autorización.
    /// </summary>
    public enum ServiciosCAE
    {
        wsfe,
        wsfex,
        wslsp,
        wsmtxca,
        wsremcarne,
        ws_sr_constancia_inscripcion
    }

    /// <summary>
    /// Cliente de autorización de comprobantes (CAE) que el programa entrega a los helpers de
    /// comprobantes.
    /// </summary>
    public interface ICAE
    {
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

        bool SolicitarCAE(bool soloXml = false);
        bool SolicitarCAEA();
        int SolicitarUltNro(short ptoVta, string letra, string sCom);
        short GetCodCompro(string sCom, string sLetra);
        CUENTAS ValidarInscripcionPersona(long cuitPersona, ref string strErr);

        string WSLSP_ConsultaCompro(short ptoVta, int nro, short codCom);
        bool SePuedeAjustarLSP(ref string tex);
        bool SePuedeAjustarLSPAvicola(ref string tex);
        bool WSLSP_SendAjusteDeCredito();
        bool WSLSP_SendAjusteDeCreditoAvicola();

        string WSREMCARNE_ConsultaRecibidos(long cuitEmisor, DateTime desde, DateTime hasta, int nroPag, int estado, DataTable dtRem);
        string WSREMCARNE_ConsultaCompro(short ptoVta, int nro, short codCom, long cuit, DataTable dtArt, long cuitEmisor, long cuitReceptor);
        string WSREMCARNE_RegistrarRecepcion(long codRemito, string estado, ref bool ok);
    }
}
