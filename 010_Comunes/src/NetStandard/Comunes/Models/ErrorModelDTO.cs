/*
 * Carries an error's title, detail and status code; strings default empty, code zero.
 */
namespace NetStandard.Comunes.Models
{
    public class ErrorModelDTO
    {
        public string ErrorTitle { get; set; } = string.Empty;
        public string Detail { get; set; } = string.Empty;
        public int StatusCode { get; set; } = 0;
    }
}
