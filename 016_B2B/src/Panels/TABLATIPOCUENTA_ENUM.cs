namespace B2B.Panels
{
    /// <summary>
    /// Names of the balance filters (nameof(TABLATIPOCUENTA_ENUM.CUENTA) is "CUENTA").
    /// </summary>
    public enum TABLATIPOCUENTA_ENUM
    {
        CUENTA,
        TIPCTA,
        FECDSD
    }
}
