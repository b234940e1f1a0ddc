namespace BE_Comprobantes
{
    /// <summary>
    /// Kind of a tax (IMPUESTOS.TIPO_), as the perception rules of BEComproCon.Percepciones read it.
    /// </summary>
    public enum ETipoImpuesto : short
    {
        IVA = 1,
        IIBB = 2,
        MUNICIPAL = 3
    }

    /// <summary>
    /// Side a perception applies to (APLMOD of the tax detail).
    /// </summary>
    public enum EFormaOperacion : short
    {
        Venta = 1,
        Compra = 2
    }

    /// <summary>
    /// VAT book of a voucher type (COMPROBANTES.LIBIVA_): 1 sales, 2 purchases, 3 exempt (no VAT on the lines).
    /// </summary>
    public enum TIPOLIBROIVA : short
    {
        Ventas = 1,
        Compras = 2,
        Exento = 3
    }
}
