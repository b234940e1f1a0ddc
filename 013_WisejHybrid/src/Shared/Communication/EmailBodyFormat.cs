namespace Wisej.Hybrid.Shared.Communication
{
    /// <summary>
    /// Specifies the format of the email body.
    /// </summary>
    public enum EmailBodyFormat
    {
        /// <summary>
        /// Email body should be treated as plain text.
        /// </summary>
        PlainText,

        /// <summary>
        /// Email body should be treated as HTML.
        /// </summary>
        Html
    }
}
