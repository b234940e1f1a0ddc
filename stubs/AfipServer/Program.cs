// Stands in for the AFIP web services: hosts WSAA, WSFEv1, WSFEXv1, WSMTXCA, WSLSP, WSREMCARNE and WSPCI on 127.0.0.1.
using System;
using System.IO;
using System.Net;
using System.Security.Cryptography.X509Certificates;
using Microsoft.AspNetCore.Builder;
using Microsoft.AspNetCore.Hosting;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.Logging;

namespace AfipServer
{
    public static class Program
    {
        public static void Main(string[] args)
        {
            string Env(string name, string def) => Environment.GetEnvironmentVariable(name) is { Length: > 0 } v ? v : def;
            int httpPort = int.Parse(Env("AFIP_HTTP_PORT", "8180"));
            int httpsPort = int.Parse(Env("AFIP_HTTPS_PORT", "8443"));
            string certDir = Env("AFIP_CERT_DIR", Path.Combine(AppContext.BaseDirectory, "certs"));
            string dataFile = Env("AFIP_DATA", Path.Combine(certDir, "..", "afip-data.json"));

            string serverPfx = Path.Combine(certDir, "server.pfx");
            string caPem = Path.Combine(certDir, "ca.crt");

            var store = Store.Load(dataFile);
            var wsaa = new Wsaa(store, File.Exists(caPem) ? X509Certificate2.CreateFromPem(File.ReadAllText(caPem)) : null);
            var services = new Services(store, wsaa);

            var builder = WebApplication.CreateBuilder(args);
            builder.Logging.ClearProviders();
            builder.Logging.AddSimpleConsole(o => o.SingleLine = true);
            builder.Logging.SetMinimumLevel(LogLevel.Warning);
            builder.WebHost.ConfigureKestrel(k =>
            {
                // Listens only on loopback, with plain HTTP always and HTTPS only when server.pfx
                // exists, while AFIP's real services are reached over HTTPS on public hosts.
                k.Listen(IPAddress.Loopback, httpPort);
                if (File.Exists(serverPfx))
                {
                    var cert = X509CertificateLoader.LoadPkcs12FromFile(serverPfx, "");
                    k.Listen(IPAddress.Loopback, httpsPort, l => l.UseHttps(cert));
                }
            });
            var app = builder.Build();
            app.MapGet("/", () => Results.Text(services.Describe(), "text/plain"));
            app.Map("/{**path}", (Func<HttpContext, System.Threading.Tasks.Task>)services.HandleAsync);
            Console.WriteLine($"AFIP stand-in: http://127.0.0.1:{httpPort}" + (File.Exists(serverPfx) ? $" https://127.0.0.1:{httpsPort}" : " (no server.pfx: no https)") + $" data={Path.GetFullPath(dataFile)}");
            app.Run();
        }
    }
}
