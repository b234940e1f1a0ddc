namespace BE_Ventas
{
    /// <summary>
    /// Columns of the voucher types that BEContabilidad.ConsultarTiposComprobante lists (TIPOCOM):
    /// the type's number and its name.
    /// </summary>
    public static class BETiposComprobante
    {
        public const string CODIGO_ = "NUMERO_";
        public const string CodSist = "NOMBRE_";
    }
}
