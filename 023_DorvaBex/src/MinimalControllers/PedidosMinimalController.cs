/*
 * Exposes bearer-protected pedido endpoints: listing order headers, reading one order's lines,
 * obtaining serials, checking an order and changing a line's state. Each handler passes the
 * route's pedido number or the body DTO, plus the caller's alias and user from the principal, to
 * IPedidosService. It maps the response's Success flag to 200 with the response, or to 400 with
 * only its Errors. Handlers await the asynchronous service calls and call the others directly.
 */
using DorvaBex.DTOs.DTOModels;
using DorvaBex.DTOs.Pedidos;
using DorvaBex.Extensions;
using DorvaBex.Interfaces;
using Microsoft.AspNetCore.Authorization;
using Microsoft.AspNetCore.Mvc;

namespace DorvaBex.MinimalControllers
{
    public class PedidosMinimalController
    {
        public static void Map(WebApplication app)
        {
            app.MapGet("/pedido/cabeceras", [Authorize(AuthenticationSchemes = "Bearer")] async (
               IPedidosService _pedidosService, HttpContext context) =>
            {
                ObtenerCabeceraPedidosResponseDTO response = await _pedidosService.ObtenerCabeceraPedidosAsync(context.User.GetAlias(), context.User.GetUser());

                return response.Success ? Results.Ok(response) : Results.BadRequest(response.Errors);
            });

            // Because of the int constraint, /pedido/detalle/12 binds pedido = 12, while a
            // non-numeric segment matches no route and gets 404.
            app.MapGet("/pedido/detalle/{pedido:int}", [Authorize(AuthenticationSchemes = "Bearer")] async (
                [FromRoute] int pedido, IPedidosService _pedidosService, HttpContext context) =>
            {
                ObtenerDetallePedidoResponseDTO response = await _pedidosService.ObtenerDetallePedidoAsync(pedido, context.User.GetAlias(), context.User.GetUser());

                return response.Success ? Results.Ok(response) : Results.BadRequest(response.Errors);
            });

            // Registered for POST with no body, so a GET to this path does not match; the route's
            // pedido and the caller's identity are the only inputs.
            app.MapPost("/pedido/{pedido:int}/seriales", [Authorize(AuthenticationSchemes = "Bearer")] (
                [FromRoute] int pedido, IPedidosService _pedidosService, HttpContext context) =>
            {
                ObtenerSerialesResponseDTO response = _pedidosService.ObtenerSeriales(pedido, context.User.GetAlias(), context.User.GetUser());

                if (!response.Success)
                    return Results.BadRequest(response.Errors);

                return Results.Ok(response);
            });

            app.MapPost("/pedido/{pedido:int}/check", [Authorize(AuthenticationSchemes = "Bearer")] async (
                [FromRoute] int pedido, IPedidosService _pedidosService, HttpContext context) =>
            {
                ResponseModelDTO response = await _pedidosService.CheckearPedidoAsync(pedido, context.User.GetAlias(), context.User.GetUser());

                return response.Success ? Results.Ok(response) : Results.BadRequest(response.Errors);
            });

            // The line to change and its new state come entirely from the DetallePedidoDTO body;
            // the route carries no order number.
            app.MapPost("/pedido/cambioestado/linea", [Authorize(AuthenticationSchemes = "Bearer")] (
                [FromBody] DetallePedidoDTO lineaPreparada, IPedidosService _pedidosService, HttpContext context) =>
            {
                ResponseModelDTO response = _pedidosService.CambiarEstadoLinea(lineaPreparada, context.User.GetAlias(), context.User.GetUser());
                if (!response.Success)
                    return Results.BadRequest(response.Errors);

                return Results.Ok(response);
            });

        }
    }
}
