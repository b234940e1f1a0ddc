namespace Comunes
{
    public static partial class FuncionesComunes
    {
        /// <summary>
        /// The same check, for callers that show their own message.
        /// </summary>
        public static bool SonMailsValidos(string sMails)
        {
            string sError = "";
            return SonMailsValidos(sMails, ref sError);
        }
    }
}
