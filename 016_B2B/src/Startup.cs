/*
 * Hosts the Wisej application in ASP.NET Core, optionally as a Windows service, adds Wisej request
 * handling and static files, and blocks in Run until shutdown.
 */
using Microsoft.AspNetCore.Builder;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Hosting;
using Microsoft.Extensions.Hosting.WindowsServices;
using System;
using Wisej.Core;

namespace B2B
{
    public class Startup
    {
        public Startup(IConfiguration configuration)
        {
            Configuration = configuration;
        }

        public IConfiguration Configuration { get; }

        public static void Main(string[] args)
        {
            // As a service, the content root is set to the executable's folder, because a
            // service's working directory is not the app folder.
            var builder = WebApplication.CreateBuilder(new WebApplicationOptions()
            {
                Args = args,
                WebRootPath = "./",
                ContentRootPath = WindowsServiceHelpers.IsWindowsService()
                    ? AppContext.BaseDirectory : null
            });

            builder.Host.UseWindowsService();

            var app = builder.Build();
            app.UseWisej();
            app.UseFileServer();
            app.Run();
        }
    }
}
