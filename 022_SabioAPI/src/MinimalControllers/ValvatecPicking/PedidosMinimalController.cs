/*
 * Maps the order-picking endpoints, all behind Bearer authentication: reading order headers and
 * one order's lines, fetching serials, checking an order, changing line and header states, and
 * cancelling taken lines. Each handler delegates to IPedidosService and turns the response's
 * Success flag into 200 with the whole response or 400 with only its Errors. Order numbers come
 * from int-constrained route segments, so non-numeric values do not match these routes.
 */
using System.Collections.Generic;
using Microsoft.AspNetCore.Authorization;
using Microsoft.AspNetCore.Builder;
using Microsoft.AspNetCore.Http;
using Microsoft.AspNetCore.Mvc;
using Microsoft.AspNetCore.Routing;
using SabioAPI.DTOs.Pedidos;
using SabioAPI.Interfaces;

namespace SabioAPI.MinimalControllers.ValvatecPicking;

public class PedidosMinimalController
{
    public static void Map(WebApplication app)
    {
        app.MapGet("/pedido/cabeceras", [Authorize(AuthenticationSchemes = "Bearer")]async (IPedidosService _pedidosService) =>
        {
            ObtenerCabeceraPedidosResponseDTO result = await _pedidosService.ObtenerCabeceraPedidosAsync();     
            return result.Success 
                ? Results.Ok(result) 
                : Results.BadRequest(result.Errors);
        });
        app.MapGet("/pedido/detalle/{pedido:int}", [Authorize(AuthenticationSchemes = "Bearer")]async ([FromRoute] int pedido, IPedidosService _pedidosService) =>
        {
            ObtenerDetallePedidoResponseDTO result = await _pedidosService.ObtenerDetallePedidoAsync(pedido);     
            return result.Success
                ? Results.Ok(result)
                : Results.BadRequest(result.Errors);
        });

        // The service call here returns its DTO directly rather than a Task, so this handler and
        // the other non-async ones below run without await.
        app.MapPost("/pedido/{pedido:int}/seriales", [Authorize(AuthenticationSchemes = "Bearer")] ([FromRoute] int pedido, IPedidosService _pedidosService) =>
        {
            ObtenerSerialesResponseDTO serialesResponse = _pedidosService.ObtenerSeriales(pedido);
            if (!serialesResponse.Success)
            {
                return Results.BadRequest(serialesResponse.Errors);
            }

            return Results.Ok(serialesResponse);
        });

        app.MapPost("/pedido/{pedido:int}/check", [Authorize(AuthenticationSchemes = "Bearer")]async ([FromRoute] int pedido, IPedidosService _pedidosService) =>
        {
            var result = await _pedidosService.CheckearPedidoAsync(pedido);
            return result.Success ? Results.Ok(result) : Results.BadRequest(result.Errors);
        });
        // The line to change arrives as a JSON body, while specialState, an int from the route, is
        // passed to the service alongside it.
        app.MapPost("/pedido/cambioestado/linea/{specialState:int}", [Authorize(AuthenticationSchemes = "Bearer")] ([FromRoute] int specialState, [FromBody] DetallePedidoDTO lineaPreparada, IPedidosService _pedidosService) =>
        {
            var cambioEstadoResponse = _pedidosService.CambiarEstadoLinea(lineaPreparada, specialState);
            if (!cambioEstadoResponse.Success)
            {
                return Results.BadRequest(cambioEstadoResponse.Errors);
            }
            return Results.Ok(cambioEstadoResponse);
        });
        // Only the order number from the route is sent; no body is read for the header state
        // change.
        app.MapPost("/pedido/cambioestado/cabecera/{pedido:int}", [Authorize(AuthenticationSchemes = "Bearer")] ([FromRoute] int pedido, IPedidosService _pedidosService) =>
        {
            var cambioEstadoResponse = _pedidosService.CambioEstadoCabecera(pedido);
            if (!cambioEstadoResponse.Success)
            {
                return Results.BadRequest(cambioEstadoResponse.Errors);
            }
            return Results.Ok(cambioEstadoResponse);
        });
        // The whole list of lines from the body goes to the service in one call, so a single
        // Success flag decides the response for the batch rather than for each line.
        app.MapPost("/pedido/cancelar/lineas", [Authorize(AuthenticationSchemes = "Bearer")] ([FromBody] List<DetallePedidoDTO> lineasCanceladas, IPedidosService _pedidosService) =>
        {

            var cancelacionLineasResponse = _pedidosService.CancelarLineasTomadas(lineasCanceladas);
            if (!cancelacionLineasResponse.Success)
            {
                return Results.BadRequest(cancelacionLineasResponse.Errors);
            }
            return Results.Ok(cancelacionLineasResponse);
        });
    }
}
