/*
 * Base of the response types in this document. Success starts true and Errors null, so a response
 * reports success unless code sets otherwise.
 */
namespace SabioAPI.DTOs.DTOModels
{
    public class ResponseModelDTO
    {
        public virtual bool Success { get; set; } = true;

        public virtual ErrorDetailModel? Errors { get; set; }
    }
}
