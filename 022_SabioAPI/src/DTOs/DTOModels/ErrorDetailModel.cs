using Newtonsoft.Json;

namespace SabioAPI.DTOs.DTOModels
{
    /// <summary>
    /// Base error model.
    /// </summary>
    [JsonObjectAttribute(Title = "error_detail_model")]
    public class ErrorDetailModel
    {
        /// <summary>
        /// Errors starts empty so callers can add entries straight away.
        /// </summary>
        public ErrorDetailModel()
        {
            Errors = new List<ErrorModel>();
        }

        /// <summary>
        /// Estado
        /// </summary>
        /// <example>OK</example>
        [JsonProperty(PropertyName = "state")]
        public string State { get; set; }

        /// <summary>
        /// Código HTTP.
        /// </summary>
        /// <example>200</example>
        [JsonProperty(PropertyName = "code")]
        public int Code { get; set; }

        /// <summary>
        /// Tipo de respuesta.
        /// </summary>
        /// <example>Internal Server Error</example>
        [JsonProperty(PropertyName = "type")]
        public string Type { get; set; }

        /// <summary>
        /// Detalles a nivel de campo sobre ciertos errores.
        /// </summary>
        [JsonProperty(PropertyName = "detail")]
        public string Detail { get; set; }

        /// <summary>
        /// Errores
        /// </summary>
        [JsonProperty(PropertyName = "errors")]
        public List<ErrorModel> Errors { get; set; }
    }

    /// <summary>
    /// One entry in the Errors list of ErrorDetailModel, with its own code, title and source.
    /// </summary>
    [JsonObjectAttribute(Title = "error")]
    public class ErrorModel
    {
        /// <summary>
        /// Código HTTP.
        /// </summary>
        /// <example>200</example>
        [JsonProperty(PropertyName = "code")]
        public int Code { get; set; }

        /// <summary>
        /// Título del error.
        /// </summary>
        /// <example>ErrorResponseModel</example>
        [JsonProperty(PropertyName = "title")]
        public string Title { get; set; }

        /// <summary>
        /// Fuente de error.
        /// </summary>
        /// <example>header</example>
        [JsonProperty(PropertyName = "source")]
        public string Source { get; set; }

        /// <summary>
        /// Detalles a nivel de campo sobre ciertos errores.
        /// </summary>
        [JsonProperty(PropertyName = "detail")]
        public string Detail { get; set; }
    }
}
