// Stands in for the AFIP web services: routes each SOAP request to the service that the path (or the body) names.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Threading.Tasks;
using System.Xml.Linq;
using Microsoft.AspNetCore.Http;

namespace AfipServer
{
    public class Services
    {
        private readonly Dictionary<string, Func<SoapRequest, XElement>> _byPath;
        private readonly Wsaa _wsaa;
        private readonly Wsfe _wsfe;
        private readonly Wsfex _wsfex;
        private readonly Wslsp _wslsp;
        private readonly Wsremcarne _wsremcarne;
        private readonly Wsmtxca _wsmtxca;
        private readonly Wspci _wspci;

        public Services(Store store, Wsaa wsaa)
        {
            _wsaa = wsaa;
            _wsfe = new Wsfe(store, wsaa);
            _wsfex = new Wsfex(store, wsaa);
            _wslsp = new Wslsp(store, wsaa);
            _wsremcarne = new Wsremcarne(store, wsaa);
            _wsmtxca = new Wsmtxca(store, wsaa);
            _wspci = new Wspci(wsaa);
            _byPath = new Dictionary<string, Func<SoapRequest, XElement>>(StringComparer.OrdinalIgnoreCase)
            {
                ["/ws/services/LoginCms"] = _wsaa.LoginCms,
                ["/wsfev1/service.asmx"] = _wsfe.Handle,
                ["/wsfexv1/service.asmx"] = _wsfex.Handle,
                ["/wsmtxca/services/MTXCAService"] = _wsmtxca.Handle,
                ["/wslsp/LspService"] = _wslsp.Handle,
                ["/wsremcarne/RemCarneService"] = _wsremcarne.Handle,
                ["/sr-padron/webservices/personaServiceA5"] = _wspci.Handle,
            };
        }

        public string Describe()
        {
            var sb = new StringBuilder("AFIP web services stand-in. POST SOAP to:\n");
            foreach (var p in _byPath.Keys) sb.AppendLine("  " + p);
            return sb.ToString();
        }

        private Func<SoapRequest, XElement> ByBody(SoapRequest r)
        {
            string ns = r.Ns.NamespaceName.ToLowerInvariant(), op = r.OpName;
            if (op.Equals("loginCms", StringComparison.OrdinalIgnoreCase)) return _wsaa.LoginCms;
            if (ns.Contains("wslsp")) return _wslsp.Handle;
            if (ns.Contains("wsremcarne")) return _wsremcarne.Handle;
            if (ns.Contains("wsmtxca")) return _wsmtxca.Handle;
            if (op.StartsWith("getPersona", StringComparison.OrdinalIgnoreCase) || ns.Contains("persona")) return _wspci.Handle;
            if (op.StartsWith("FEX", StringComparison.Ordinal) || ns.Contains("fexv1")) return _wsfex.Handle;
            if (op.StartsWith("FE", StringComparison.Ordinal)) return _wsfe.Handle;
            return null;
        }

        public async Task HandleAsync(HttpContext ctx)
        {
            string path = ctx.Request.Path.Value ?? "/";
            if (!HttpMethods.IsPost(ctx.Request.Method))
            {
                ctx.Response.StatusCode = _byPath.ContainsKey(path) ? 200 : 404;
                await ctx.Response.WriteAsync(_byPath.ContainsKey(path) ? "AFIP stand-in: " + path + " (POST SOAP)\n" : Describe());
                return;
            }
            string body;
            using (var rd = new StreamReader(ctx.Request.Body, Encoding.UTF8)) body = await rd.ReadToEndAsync();
            SoapRequest req = null;
            string answer;
            try
            {
                req = SoapRequest.Parse(body, ctx.Request.Headers["SOAPAction"], ctx.Request.ContentType);
                // A path missing from the table is still served by guessing the service from the
                // body's operation name and namespace, and all services share one host. The real
                // AFIP services each answer at their own URL, so a wrong path that works here can
                // fail against them.
                var handler = (_byPath.TryGetValue(path, out var h) ? h : null) ?? ByBody(req)
                    ?? throw new SoapFault("Client", "Servicio desconocido para " + path);
                answer = req.Envelope(handler(req));
                ctx.Response.StatusCode = 200;
            }
            catch (SoapFault f)
            {
                req ??= new SoapRequest();
                answer = req.Fault(f);
                ctx.Response.StatusCode = 500;
            }
            catch (Exception ex)
            {
                req ??= new SoapRequest();
                answer = req.Fault(new SoapFault("Server", ex.GetType().Name + ": " + ex.Message));
                ctx.Response.StatusCode = 500;
            }
            ctx.Response.ContentType = req.ContentType;
            await ctx.Response.WriteAsync(answer, Encoding.UTF8);
        }
    }
}
