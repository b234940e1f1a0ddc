/*
 * Prepares the printable form of a selected order and keeps its template bytes for a later call.
 * ImprimirComprobante opens an Entorno and sets up the voucher helper from the order's voucher
 * code and number. When that voucher is printed, is not fiscal and has a report template, it loads
 * the template into a report tool fed with the order's data, stores the template's UTF-8 bytes in
 * ReporteBase64 and returns the template text. ObtenerReporteBase64 hands back whatever the last
 * successful call stored, so it must follow ImprimirComprobante and gives null before any success.
 */
#nullable enable

using BE_Comprobantes;
using SylaVel;
using Comunes;
using Comunes.Models.Stock;
using Microsoft.AspNetCore.Components;
using SabioWeb.Tools;
using System.Text;
using static Comunes.FuncionesComunes;

namespace SabioWeb.Services
{
    public class ImpresionService : IImpresionService
    {
        private readonly EntornoFactoryService _entornoFactoryService;
        public byte[]? ReporteBase64 { get; private set; }
        public ImpresionService(EntornoFactoryService entornoFactoryService)
        {
            _entornoFactoryService = entornoFactoryService;
        }
        public string ImprimirComprobante(Pedido? pedidoSeleccionado)
        {
            if (pedidoSeleccionado is null)
                return "";
            using (var EN = _entornoFactoryService.GetNuevoEntorno())
            {
                var comproHelper = new BEComprobantes(EN);
                var sistemaHelper = new SylaVel.Sistema(EN);
                var tal = NNInt16(Mid(NNString(pedidoSeleccionado.NroCom), 3, 4));
                var letra = Mid(NNString(pedidoSeleccionado.NroCom), 1, 1);
                var compro = NNString(pedidoSeleccionado.Compro);
                int asient = NNInt32(pedidoSeleccionado.Asient);
                comproHelper.Codigo = compro;
                comproHelper.SetTalonario(letra, tal);
                if (comproHelper.SeImprime && !comproHelper.EsFiscal && comproHelper.Reporte != "")
                {
                    var _intelliReportTool = new IntelliReportTool
                    {
                        Archivo = comproHelper.NroComGrabacion,
                        Titulo = comproHelper.DescriCorta + " " + comproHelper.NroComMostrar,
                        Asunto = comproHelper.DescriCorta + " " + comproHelper.NroComMostrar,
                        Body = $"Se adjunta {comproHelper.DescriCorta} {comproHelper.NroComMostrar}",
                        PH = EN.PH,
                        Ds = sistemaHelper.GetReportData(asient, comproHelper.Estilo, comproHelper.Com.TABLA_, (short)comproHelper.Tipo)
                    };
                    _intelliReportTool.Rep.LoadFromString(comproHelper.Reporte);
                    // Holds the raw UTF-8 bytes of the template text, not a Base64 string; a later
                    // call that returns "" leaves the previous bytes in place.
                    ReporteBase64 = Encoding.UTF8.GetBytes(comproHelper.Reporte);
                    return comproHelper.Reporte;
                }
                return "";
            }
        }

        public byte[] ObtenerReporteBase64()
        {
            return ReporteBase64;
        }
    }
}
