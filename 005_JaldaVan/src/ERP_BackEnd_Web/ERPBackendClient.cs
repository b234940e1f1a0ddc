namespace JaldaVan.ERP_BackEnd_Web {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    public class ERPBackendClient : System.ServiceModel.ClientBase<IERPBackend>, IERPBackend {
        
        public ERPBackendClient() {
        }
        
        public ERPBackendClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public ERPBackendClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ERPBackendClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public ERPBackendClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        public string ActualizarStock(string Usuario, string Cuit, string Password, int NroSucursal, string CodArticulo, string Descripcion, int Fisico, int Pedido, int Entrante, int IdMoneda, int IdTipoProducto, int IdModelo, int IdSubrubro, int IdUnidad, int IdMarca, string Marca, string Modelo, string Subrubro, int IdRubro, string Rubro, decimal Precio, byte[] Imagen, string NombreImagen) {
            return base.Channel.ActualizarStock(Usuario, Cuit, Password, NroSucursal, CodArticulo, Descripcion, Fisico, Pedido, Entrante, IdMoneda, IdTipoProducto, IdModelo, IdSubrubro, IdUnidad, IdMarca, Marca, Modelo, Subrubro, IdRubro, Rubro, Precio, Imagen, NombreImagen);
        }
        
        public System.Threading.Tasks.Task<string> ActualizarStockAsync(string Usuario, string Cuit, string Password, int NroSucursal, string CodArticulo, string Descripcion, int Fisico, int Pedido, int Entrante, int IdMoneda, int IdTipoProducto, int IdModelo, int IdSubrubro, int IdUnidad, int IdMarca, string Marca, string Modelo, string Subrubro, int IdRubro, string Rubro, decimal Precio, byte[] Imagen, string NombreImagen) {
            return base.Channel.ActualizarStockAsync(Usuario, Cuit, Password, NroSucursal, CodArticulo, Descripcion, Fisico, Pedido, Entrante, IdMoneda, IdTipoProducto, IdModelo, IdSubrubro, IdUnidad, IdMarca, Marca, Modelo, Subrubro, IdRubro, Rubro, Precio, Imagen, NombreImagen);
        }
        
        public string ActualizarStockMasivo(string Usuario, string Cuit, string Password, int NroSucursal, System.Data.DataTable Stock) {
            return base.Channel.ActualizarStockMasivo(Usuario, Cuit, Password, NroSucursal, Stock);
        }
        
        public System.Threading.Tasks.Task<string> ActualizarStockMasivoAsync(string Usuario, string Cuit, string Password, int NroSucursal, System.Data.DataTable Stock) {
            return base.Channel.ActualizarStockMasivoAsync(Usuario, Cuit, Password, NroSucursal, Stock);
        }
        
        public string ActualizarStockRapido(string Usuario, string Cuit, string Password, int NroSucursal, System.Data.DataTable Stock) {
            return base.Channel.ActualizarStockRapido(Usuario, Cuit, Password, NroSucursal, Stock);
        }
        
        public System.Threading.Tasks.Task<string> ActualizarStockRapidoAsync(string Usuario, string Cuit, string Password, int NroSucursal, System.Data.DataTable Stock) {
            return base.Channel.ActualizarStockRapidoAsync(Usuario, Cuit, Password, NroSucursal, Stock);
        }
        
        public System.Data.DataSet ObtenerPedidos(string Usuario, string Cuit, string Password) {
            return base.Channel.ObtenerPedidos(Usuario, Cuit, Password);
        }
        
        public System.Threading.Tasks.Task<System.Data.DataSet> ObtenerPedidosAsync(string Usuario, string Cuit, string Password) {
            return base.Channel.ObtenerPedidosAsync(Usuario, Cuit, Password);
        }
        
        public string ConfirmarPedido(string Usuario, string Cuit, string Password, int NroPedido, int NroPedidoERP) {
            return base.Channel.ConfirmarPedido(Usuario, Cuit, Password, NroPedido, NroPedidoERP);
        }
        
        public System.Threading.Tasks.Task<string> ConfirmarPedidoAsync(string Usuario, string Cuit, string Password, int NroPedido, int NroPedidoERP) {
            return base.Channel.ConfirmarPedidoAsync(Usuario, Cuit, Password, NroPedido, NroPedidoERP);
        }
        
        public string ConfirmarPedidosMasivo(string Usuario, string Cuit, string Password, System.Data.DataTable Pedidos) {
            return base.Channel.ConfirmarPedidosMasivo(Usuario, Cuit, Password, Pedidos);
        }
        
        public System.Threading.Tasks.Task<string> ConfirmarPedidosMasivoAsync(string Usuario, string Cuit, string Password, System.Data.DataTable Pedidos) {
            return base.Channel.ConfirmarPedidosMasivoAsync(Usuario, Cuit, Password, Pedidos);
        }
        
        public System.Data.DataSet ObtenerClientes(string Usuario, string Cuit, string Password) {
            return base.Channel.ObtenerClientes(Usuario, Cuit, Password);
        }
        
        public System.Threading.Tasks.Task<System.Data.DataSet> ObtenerClientesAsync(string Usuario, string Cuit, string Password) {
            return base.Channel.ObtenerClientesAsync(Usuario, Cuit, Password);
        }
        
        public string ConfirmarCliente(string Usuario, string Cuit, string Password, int NroCliente, int NroClienteERP) {
            return base.Channel.ConfirmarCliente(Usuario, Cuit, Password, NroCliente, NroClienteERP);
        }
        
        public System.Threading.Tasks.Task<string> ConfirmarClienteAsync(string Usuario, string Cuit, string Password, int NroCliente, int NroClienteERP) {
            return base.Channel.ConfirmarClienteAsync(Usuario, Cuit, Password, NroCliente, NroClienteERP);
        }
        
        public string ConfirmarClientesMasivo(string Usuario, string Cuit, string Password, System.Data.DataTable Clientes) {
            return base.Channel.ConfirmarClientesMasivo(Usuario, Cuit, Password, Clientes);
        }
        
        public System.Threading.Tasks.Task<string> ConfirmarClientesMasivoAsync(string Usuario, string Cuit, string Password, System.Data.DataTable Clientes) {
            return base.Channel.ConfirmarClientesMasivoAsync(Usuario, Cuit, Password, Clientes);
        }
        
        public string InsertarCliente(string Usuario, string Cuit, string Password, int Numerp, int Numdoc, string CuitCli, string Domici, string Barrio, string Nombre, string Telefo, string Mail, string Usrnam, string Psswrd, short Activo) {
            return base.Channel.InsertarCliente(Usuario, Cuit, Password, Numerp, Numdoc, CuitCli, Domici, Barrio, Nombre, Telefo, Mail, Usrnam, Psswrd, Activo);
        }
        
        public System.Threading.Tasks.Task<string> InsertarClienteAsync(string Usuario, string Cuit, string Password, int Numerp, int Numdoc, string CuitCli, string Domici, string Barrio, string Nombre, string Telefo, string Mail, string Usrnam, string Psswrd, short Activo) {
            return base.Channel.InsertarClienteAsync(Usuario, Cuit, Password, Numerp, Numdoc, CuitCli, Domici, Barrio, Nombre, Telefo, Mail, Usrnam, Psswrd, Activo);
        }
        
        public string InsertarClientesMasivo(string Usuario, string Cuit, string Password, System.Data.DataTable Clientes) {
            return base.Channel.InsertarClientesMasivo(Usuario, Cuit, Password, Clientes);
        }
        
        public System.Threading.Tasks.Task<string> InsertarClientesMasivoAsync(string Usuario, string Cuit, string Password, System.Data.DataTable Clientes) {
            return base.Channel.InsertarClientesMasivoAsync(Usuario, Cuit, Password, Clientes);
        }
    }
}
