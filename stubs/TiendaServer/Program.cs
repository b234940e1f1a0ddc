// Stands in for the web shop's REST server that TiendaSDK (012_Tienda) calls: keeps articles, customers, sellers, discounts, invoices and orders in memory.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.Json.Nodes;
using System.Threading.Tasks;
using Microsoft.AspNetCore.Builder;
using Microsoft.AspNetCore.Hosting;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.Configuration;

var builder = WebApplication.CreateBuilder(args);
builder.WebHost.UseUrls(builder.Configuration["urls"] ?? "http://127.0.0.1:5080");
var app = builder.Build();

// The account the shop accepts (TIENDA_USUARIO / TIENDA_PASSWORD, else demo/demo).
string usuario = Environment.GetEnvironmentVariable("TIENDA_USUARIO") ?? "demo";
string clave = Environment.GetEnvironmentVariable("TIENDA_PASSWORD") ?? "demo";

var tablas = new Dictionary<string, Dictionary<string, JsonObject>>(StringComparer.OrdinalIgnoreCase)
{
    ["articulos"] = new(StringComparer.OrdinalIgnoreCase), ["clientes"] = new(StringComparer.OrdinalIgnoreCase),
    ["vendedores"] = new(StringComparer.OrdinalIgnoreCase), ["descuentos"] = new(StringComparer.OrdinalIgnoreCase),
    ["facturas"] = new(StringComparer.OrdinalIgnoreCase), ["pedidos"] = new(StringComparer.OrdinalIgnoreCase),
};
object cerrojo = new();

// The key of a row: its first field named codigo, id or numero (any case, with or without "_").
static string Clave(JsonObject fila)
{
    foreach (var nombre in new[] { "codigo", "id", "numero" })
        foreach (var p in fila)
            if (p.Key.TrimEnd('_').Equals(nombre, StringComparison.OrdinalIgnoreCase) && p.Value != null)
                return p.Value.ToString();
    return "";
}

bool Autorizado(JsonObject cuerpo) =>
    cuerpo?["usuario"]?.ToString() == usuario && cuerpo?["password"]?.ToString() == clave;

async Task<JsonObject> Cuerpo(HttpRequest r) =>
    (await JsonNode.ParseAsync(r.Body)) as JsonObject ?? new JsonObject();

// Adds or updates each row of "datos" in the table (fields of an existing row are replaced one by one).
IResult Guardar(string tabla, JsonObject cuerpo, Action<JsonObject> ademas = null)
{
    if (!Autorizado(cuerpo)) return Results.Unauthorized();
    int n = 0;
    lock (cerrojo)
    {
        foreach (var item in cuerpo["datos"] as JsonArray ?? new JsonArray())
        {
            if (item is not JsonObject fila || Clave(fila) == "") continue;
            ademas?.Invoke(fila);
            var t = tablas[tabla];
            if (!t.TryGetValue(Clave(fila), out var actual)) t[Clave(fila)] = actual = new JsonObject();
            foreach (var p in fila) actual[p.Key] = p.Value?.DeepClone();
            n++;
        }
    }
    return Results.Json(new { resultado = "OK", registros = n });
}

app.MapGet("/test", () => Results.Text("OK"));

// Articles, filtered by every query parameter (a field containing the value, any case).
app.MapGet("/articulos", (HttpRequest r) =>
{
    lock (cerrojo)
        return Results.Json(tablas["articulos"].Values.Where(a => r.Query.All(q =>
            a.Any(p => p.Key.TrimEnd('_').Equals(q.Key.TrimEnd('_'), StringComparison.OrdinalIgnoreCase) &&
                       (p.Value?.ToString() ?? "").Contains(q.Value.ToString(), StringComparison.OrdinalIgnoreCase)))).ToList());
});
app.MapGet("/articulos/{id}", (string id) =>
{
    lock (cerrojo) return tablas["articulos"].TryGetValue(id, out var a) ? Results.Json(a) : Results.NotFound();
});
app.MapDelete("/articulos", async (HttpRequest r) =>
{
    var c = await Cuerpo(r);
    if (!Autorizado(c)) return Results.Unauthorized();
    lock (cerrojo)
        return tablas["articulos"].Remove(c["codigoArticulo"]?.ToString() ?? "")
            ? Results.Json(new { resultado = "OK" }) : Results.NotFound();
});

// Stock: the rows carry the article and its quantity; the branch goes into each article.
foreach (var ruta in new[] { "actualizarRapido", "actualizarMasivo", "actualizarPorDeposito" })
    app.MapPost("/stock/" + ruta, async (HttpRequest r) =>
    {
        var c = await Cuerpo(r);
        var sucursal = c["sucursal"]?.DeepClone();
        return Guardar("articulos", c, f => f["sucursal"] = sucursal?.DeepClone());
    });

foreach (var tabla in new[] { "clientes", "vendedores", "descuentos", "facturas" })
    app.MapPost("/" + tabla + "/actualizar", async (HttpRequest r) => Guardar(tabla, await Cuerpo(r)));

// Orders: ExportarPedido adds them, ImportarPedidos lists the unconfirmed ones,
// ConfirmarPedido marks one with the ERP's numbers, ModificarTipoPedido changes fields.
app.MapPost("/pedidos", async (HttpRequest r) => Guardar("pedidos", await Cuerpo(r), f => f["confirmado"] ??= false));
app.MapGet("/pedidos/importar", (HttpRequest r) =>
{
    if (r.Query["usuario"] != usuario || r.Query["password"] != clave) return Results.Unauthorized();
    lock (cerrojo)
        return Results.Json(tablas["pedidos"].Values.Where(p => p["confirmado"]?.GetValue<bool>() != true).ToList());
});
app.MapPost("/pedidos/confirmar", async (HttpRequest r) =>
{
    var c = await Cuerpo(r);
    if (!Autorizado(c)) return Results.Unauthorized();
    lock (cerrojo)
    {
        var pedido = tablas["pedidos"].Values.FirstOrDefault(p => Clave(p) == c["nroPedidoERP"]?.ToString());
        if (pedido == null) return Results.NotFound();
        pedido["confirmado"] = true;
        pedido["nroAsientoNoCon"] = c["nroAsientoNoCon"]?.DeepClone();
        return Results.Text("OK");
    }
});
app.MapPatch("/pedidos/modificarTipo", async (HttpRequest r) => Guardar("pedidos", await Cuerpo(r)));

app.Run();
