/*
 * Logs a user in against the remote API and turns every outcome into an AuthenticationResult. On
 * success the response body is deserialized as the result itself. On an error status, the error
 * body is mapped to a list of messages. Any exception becomes a failed result carrying the
 * exception message, so AuthenticateAsync does not throw to its caller. The other classes are the
 * JSON shapes read from the API.
 */
using SabioWeb.Shared.Services;
using System.Net.Http.Json;

namespace SabioWeb.Services {
    public class SabioAPIService : ISabioAPIService
    {
        private readonly HttpClient _httpClient;
        private IAppSettingsService _settingsService;
        public SabioAPIService(HttpClient httpClient, IAppSettingsService settingsService)
        {
            _httpClient = httpClient;
            _settingsService = settingsService;
        }

        public async Task<AuthenticationResult> AuthenticateAsync(string nombre, string clave, string alias, int tipousuario)
        {
            try
            {
                // The anonymous object's property names nombre, clave, alias and tipousuario
                // become the field names of the JSON request body.
                var request = new { nombre, clave, alias, tipousuario };

                var uriBuilder = new UriBuilder(_settingsService.GetAppSettings().Settings.URLAPI);
                // Assigning Path replaces any path already in URLAPI. For example, a base URL
                // whose path is /api/ still posts to /cuenta/login, not /api/cuenta/login.
                uriBuilder.Path = "cuenta/login";
                var url = uriBuilder.Uri;
                var response = await _httpClient.PostAsJsonAsync(url, request);

                if (response.IsSuccessStatusCode) {
                        var result = await response.Content.ReadFromJsonAsync<AuthenticationResult>();
                        // A success body that deserializes to null, such as a literal JSON null,
                        // is reported as a failure instead of being returned.
                        return result != null ? result : new AuthenticationResult { Success = false, Errors = ["Error al deserializar la respuesta."] };
                } else {
                    // A body that cannot be read as JSON throws here, and the catch then reports
                    // that exception's message.
                    var errorResponse = await response.Content.ReadFromJsonAsync<ErrorResponse>();
                    var result = new AuthenticationResult { Success = false };
                    // Only each nested error's Detail is kept. When the body or its Errors array
                    // is null, a single generic message is used instead.
                    result.Errors = errorResponse?.Errors?.Select(e => e.Detail).ToArray() ?? new[] { "Error desconocido." };
                    return result;
                }
            }
            catch (Exception ex)
            {
                return new AuthenticationResult { Success = false, Errors = [ex.Message] };
            }

        }
    }

    /// <summary>
    /// Shape of the login response. On failure, this service sets only Success and Errors.
    /// </summary>
    public class AuthenticationResult
    {
        public string? Token { get; set; }

        public DateTime Expiration { get; set; }

        public int BusinessId { get; set; }

        public int UserId { get; set; }

        public int ClientId { get; set; }

        public int DepositId { get; set; }
        public string? NombreUsuario { get; set; }
        public string? Empresa { get; set; }
        public string? ApiVersion { get; set; }
        public string? Basedatos { get; set; }
        public bool Success { get; set; }
        public string[]? Errors { get; set; }
    }

    /// <summary>
    /// Top-level error body; AuthenticateAsync reads only its Errors array.
    /// </summary>
    public class ErrorResponse
    {
        public string? State { get; set; }
        public int Code { get; set; }
        public string? Type { get; set; }
        public string? Detail { get; set; }
        public ErrorDetail[]? Errors { get; set; }
    }

    public class ErrorDetail
    {
        public int Code { get; set; }
        public string? Title { get; set; }
        public string? Source { get; set; }
        public string? Detail { get; set; }
    }

}
