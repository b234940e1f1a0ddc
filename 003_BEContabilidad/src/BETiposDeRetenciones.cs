namespace BE_Contabilidad
{
    /// <summary>Columns of the withholding types that BEContabilidad.ConsultarTiposRetencion lists (VXRETENCIONES).</summary>
    public static class BETiposDeRetenciones
    {
        public const string CODIGO_ = "CODIGO_";
        public const string TITULO_ = "TITULO_";
    }
}
