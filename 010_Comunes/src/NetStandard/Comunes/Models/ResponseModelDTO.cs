/*
 * Success defaults false and is virtual; Error stays null until set.
 */
namespace NetStandard.Comunes.Models
{
    public class ResponseModelDTO
    {
        public virtual bool Success { get; set; } = false;
        public ErrorModelDTO Error { get; set; } = null;
    }
}
