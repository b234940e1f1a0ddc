// Stands in for the AI chat service that the desktop's chat window (017 frmChatIA) calls: no AI, it answers each message with the text it received.
using System.Text.Json;
using System.Text.Json.Nodes;
using Microsoft.AspNetCore.Builder;
using Microsoft.AspNetCore.Hosting;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.Configuration;

var builder = WebApplication.CreateBuilder(args);
builder.WebHost.UseUrls(builder.Configuration["urls"] ?? "http://127.0.0.1:5090");
var app = builder.Build();

const string modelo = "ChatIAServer (sustituto sin IA)";

// Conectar: the form shows whatever body a success status brings.
app.MapGet("/api/modelo", () => Results.Json(new { modelo }));

// Enviar: the form sends {"Consulta": ...} with an X-Api-Key header whose value may be empty, so any key is accepted.
// It reads "success", then "respuesta"."contenido", or "error" when success is false.
app.MapPost("/api/mensaje", async (HttpRequest r) =>
{
    JsonObject cuerpo;
    try
    {
        cuerpo = await JsonNode.ParseAsync(r.Body, new JsonNodeOptions { PropertyNameCaseInsensitive = true }) as JsonObject;
    }
    catch (JsonException)
    {
        cuerpo = null;
    }
    string consulta = cuerpo?["Consulta"] is JsonValue v && v.TryGetValue(out string s) ? s.Trim() : "";
    if (consulta == "")
        return Results.Json(new { success = false, error = "La consulta está vacía o el cuerpo no es JSON." });
    return Results.Json(new
    {
        success = true,
        respuesta = new { contenido = $"Respuesta de {modelo}. Mensaje recibido:\n{consulta}" },
    });
});

app.Run();
