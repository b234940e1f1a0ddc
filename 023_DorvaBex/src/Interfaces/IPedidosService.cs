namespace DorvaBex.Interfaces
{
    /// <summary>
    /// Order picking for the alias and user of the caller's token.
    /// </summary>
    public interface IPedidosService
    {
        Task<ObtenerCabeceraPedidosResponseDTO> ObtenerCabeceraPedidosAsync(string alias, string user);
        Task<ResponseModelDTO> CheckearPedidoAsync(int pedidoID, string alias, string user);
        Task<ObtenerDetallePedidoResponseDTO> ObtenerDetallePedidoAsync(int pedidoID, string alias, string user);
        ResponseModelDTO CambiarEstadoLinea(DetallePedidoDTO lineaPreparada, string alias, string user);
        ObtenerSerialesResponseDTO ObtenerSeriales(int pedidoID, string alias, string user);
    }
}
