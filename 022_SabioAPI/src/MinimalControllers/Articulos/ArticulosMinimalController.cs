/*
 * Serves article images through a GET with no Authorize attribute, passing the alias and integer
 * image number to the articles service and returning its bytes as image/jpeg, or 404.
 */
using System;
using System.Net.Http;
using System.Net.Http.Headers;
using Microsoft.AspNetCore.Builder;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.Mvc;
using Microsoft.AspNetCore.Routing;
using Microsoft.Extensions.Configuration;
using SabioAPI.Interfaces;

namespace SabioAPI.MinimalControllers.Articulos;

public class ArticulosMinimalController
{
    public static void Map(WebApplication app)
    {

        app.MapGet("{alias}/imagenes/{nroImagen:int}.jpg", async ([FromRoute] string alias, [FromRoute] int nroImagen, IArticulosService articulosService) =>
        {
            var result = await articulosService.ObtenerImagenPorIdAsync(alias, Comunes.FuncionesComunes.NNInt32(nroImagen));
            // A null result means no image; the 404 body echoes the requested number.
            return result == null ? Results.NotFound(nroImagen) : Results.File(result, "image/jpeg");
        });

    }
}
