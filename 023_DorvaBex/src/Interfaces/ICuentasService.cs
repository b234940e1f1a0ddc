namespace DorvaBex.Interfaces
{
    /// <summary>
    /// Account operations for the alias and user of the caller's token.
    /// </summary>
    public interface ICuentasService
    {
        ObtenerCuentasResponseDTO ObtenerCuentas(string alias, string user);
        ObtenerCuentasResponseDTO ObtenerCuenta(int id, string alias, string user);
        ResponseModelDTO RegistrarCuenta(CuentaDTO cuenta, string alias, string user);
        ResponseModelDTO ModificarCuenta(CuentaDTO cuenta, string alias, string user);
        ResponseModelDTO BorrarCuenta(int id, string alias, string user);
    }
}
