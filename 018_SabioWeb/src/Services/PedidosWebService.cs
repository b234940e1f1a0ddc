/*
 * Serves the B2B shopping cart, the order list, client lookup and order submission for the
 * signed-in user. Each public method opens a new Entorno and closes it when done. Cart work goes
 * through a BEComproNoCon helper kept in a field, which SetearNoConHelper rebuilds with default
 * price list, date and currency and, for clients, the account number. FinalizarPedido chains cart
 * loading, validation, the credit-limit and stock checks and the save, and those private checks
 * read the field helper, so they rely on it being set first. Orders come from a DataTable mapped
 * row by row, and clients from an EF Core context.
 */
#nullable enable

using BE_Comprobantes;
using SylaVel;
using BE_Stock;
using Comunes;
using Comunes.Models.ZENRIVEX;
using Comunes.Models.Stock;
using DBContext;
using Microsoft.EntityFrameworkCore;
using System.Data;

namespace SabioWeb.Services
{
    public class PedidosWebService : IPedidosWebService
    {
        private EntornoFactoryService _entornoFactoryService;
        /// <summary>
        /// Replaced on every SetearNoConHelper call; the private checks read whichever helper was
        /// set up last.
        /// </summary>
        BEComproNoCon _comproNoConHelper;
        public PedidosWebService(EntornoFactoryService entornoFactoryService)
        {
            _entornoFactoryService = entornoFactoryService;
        }
        /// <summary>
        /// Resets the helper with price list 1, the current date, currency 1 and rate 1 under the
        /// CARRITO-B2B use case. Only clients get NroCuenta from CuentaB2B.NUMINT_; for other roles
        /// it keeps whatever the new helper defaults to.
        /// </summary>
        private void SetearNoConHelper(Entorno EN)
        {
            _comproNoConHelper = new BEComproNoCon(EN);
            _comproNoConHelper.LisPre.NUMERO_ = 1;
            _comproNoConHelper.Cab.FECHA_ = DateTime.Now;
            _comproNoConHelper.Cab.MONEDA_ = 1;
            _comproNoConHelper.Cab.TASA_ = 1;
            _comproNoConHelper.UseCase = "CARRITO-B2B";
            if (EN.QueTipoSoy == FuncionesComunes.ETiposDeUsuarios.Cliente)
            {
                _comproNoConHelper.NroCuenta = EN.CuentaB2B.NUMINT_;
            }
        }
        /// <summary>
        /// An empty article code is passed to RemoveCarrito unchanged.
        /// </summary>
        public void EliminarDeCarrito(string codart = "")
        {
            using (var EN = _entornoFactoryService.GetNuevoEntorno())
            {
                SetearNoConHelper(EN);
                _comproNoConHelper.RemoveCarrito(codart);
            }
        }
        /// <summary>
        /// Paging values go straight to the catalogue query; with the defaults it asks for page 0
        /// of 100 rows.
        /// </summary>
        public async Task<List<Producto>> ObtenerProductosAsync(Dictionary<string, object> filtros, int nroPagina = 0, int nRegistros = 100)
        {
            using (var EN = _entornoFactoryService.GetNuevoEntorno())
            {
                BEStock stockHelper = new BEStock(EN);
                var dt = await stockHelper.ConsultarCatalogoWeb(filtros, nroPagina, nRegistros);
                return dt.ToList();
            }
        }
        /// <summary>
        /// Quantities are sent as decimal; for non-clients NroCuenta keeps its default value.
        /// </summary>
        public void AgregarProductosAlCarritoAsync(string codart, int cantidad)
        {
            // The account is sent as the text of NroCuenta; the call runs synchronously and
            // returns nothing.
            using (var EN = _entornoFactoryService.GetNuevoEntorno())
            {
                SetearNoConHelper(EN);
                _comproNoConHelper.AgregarOEditarCarrito(codart, cantidad, _comproNoConHelper.NroCuenta.ToString());
            }
        }
        public async Task<List<Pedido>> ConsultarPedidosWebAsync(Dictionary<string, object> filtros, string filtroCom, int nroPagina = 0, int nRegistros = 100)
        {
            var EN = _entornoFactoryService.GetNuevoEntorno();
            try
            {
                // For clients the CLIENTE filter is set to their CuentaB2B object, replacing any
                // value the caller gave; the caller's dictionary is changed in place.
                if (EN.QueTipoSoy == FuncionesComunes.ETiposDeUsuarios.Cliente)
                {
                    if (!filtros.ContainsKey("CLIENTE"))
                    {
                        filtros.Add("CLIENTE", EN.CuentaB2B);
                    }
                    else
                    {
                        filtros["CLIENTE"] = EN.CuentaB2B;
                    }
                }

                BEComprobantes _comproHelper = new BEComprobantes(EN);
                DataTable pedidos = new DataTable();

                // The synchronous query runs on a thread-pool thread through Task.Run, and the
                // lambda assigns its result to pedidos before the loop reads it.
                await Task.Run(() => pedidos = _comproHelper.ConsultarComprobantesFarma(filtros, filtroCom, (int)EN.QueTipoSoy, false, nroPagina, nRegistros));

                var listaPedidos = new List<Pedido>();
                // Missing values behave differently: a DBNull in a text column becomes an empty
                // string through ToString, while one in FECVEN, FECHA, MONTO or SALDO makes
                // Convert throw InvalidCastException.
                foreach (DataRow pedido in pedidos.Rows)
                {
                    var fecVen = Convert.ToDateTime(pedido["FECVEN"]);
                    var fecha = Convert.ToDateTime(pedido["FECHA"]);
                    var compro = pedido["COMPRO"].ToString();
                    var nroCom = pedido["NROCOM"].ToString();
                    var nombre = pedido["NOMBRE"].ToString();
                    var contra = pedido["CONTRA"].ToString();
                    var nomEst = pedido["NOMEST"].ToString();
                    var signo = pedido["SIGNO"].ToString();
                    var nomDep = pedido["NOMDEP"].ToString();
                    var monto = Convert.ToDecimal(pedido["MONTO"]);
                    var saldo = Convert.ToDecimal(pedido["SALDO"]);
                    var observ = pedido["OBSERV"].ToString();
                    listaPedidos.Add(new Pedido
                    {
                        Fecha = fecha,
                        FecVen = fecVen,
                        Compro = compro,
                        NroCom = nroCom,
                        Nombre = nombre,
                        Contra = contra,
                        NomEst = nomEst,
                        Signo = signo,
                        NomDep = nomDep,
                        Monto = monto,
                        Saldo = saldo,
                        Observ = observ
                    });
                }
                return listaPedidos;
            }
            finally
            {
                // Disposal sits in finally, so the Entorno is closed even when the query or the
                // mapping throws.
                EN?.Dispose();
            }
        }
        /// <summary>
        /// Regular users get up to 100 CUENTA rows in no set order, clients get a one-item list
        /// with their own account matched by NUMINT, and any other role, such as Vendedor, gets an
        /// empty list. Each context is disposed in finally.
        /// </summary>
        public async Task<List<CUENTA>> ObtenerClientesAsync(Dictionary<string, object> filtros)
        {
            using (var EN = _entornoFactoryService.GetNuevoEntorno())
            {
                dbContext _context;
                if (EN.QueTipoSoy == FuncionesComunes.ETiposDeUsuarios.Usuario)
                {
                    _context = _entornoFactoryService.GetDBContext();
                    try
                    {
                        return await _context.CUENTAs.Take(100).ToListAsync();
                    }
                    finally
                    {
                        _context?.Dispose();
                    }
                }
                else if(EN.QueTipoSoy == FuncionesComunes.ETiposDeUsuarios.Cliente)
                {
                    _context = _entornoFactoryService.GetDBContext();
                    try
                    {
                        var clientes = new List<CUENTA>(1);
                        // FirstOrDefaultAsync yields null when no account matches, and that null
                        // is still added, so the list then holds one null entry.
                        clientes.Add(await _context.CUENTAs.FirstOrDefaultAsync(x => x.NUMINT == EN.CuentaB2B.NUMINT_));
                        return clientes;
                    }
                    finally
                    {
                        _context?.Dispose();
                    }
                }
                else
                {
                    return new List<CUENTA>();
                }
            }
        }

        public List<CarritoModel> ObtenerCarritoAsync(Dictionary<string, object> filtros)
        {
            using (var EN = _entornoFactoryService.GetNuevoEntorno())
            {
                SetearNoConHelper(EN);
                // Dictionary.Add throws ArgumentException if filtros already has a CLIENTE key, so
                // client callers must leave it out; the value here is the numeric account, not the
                // CuentaB2B object used by ConsultarPedidosWebAsync.
                if (EN.QueTipoSoy == FuncionesComunes.ETiposDeUsuarios.Cliente)
                {
                    filtros.Add("CLIENTE", _comproNoConHelper.NroCuenta);
                }

                var carritos = _comproNoConHelper.ConsultarCarrito(filtros);
                var listaCarritos = new List<CarritoModel>();

                foreach (DataRow carrito in carritos.Rows)
                {
                    var fecha = Convert.ToDateTime(carrito["FECHA"]);
                    var descripcion = carrito["DESCRI"].ToString();
                    var codigo = carrito["CODBAR"].ToString();
                    // Convert.ToInt32 rounds a fractional quantity to the nearest integer, halves
                    // to even (2.5 becomes 2), before the subtotal is computed; for example 3
                    // units at 12.50 give 37.50.
                    var cantidad = Convert.ToInt32(carrito["CANTID"]);
                    var costo = Convert.ToDecimal(carrito["PRELIS"]);
                    var subtotal = cantidad * costo;

                    listaCarritos.Add(new CarritoModel
                    {
                        Fecha = fecha,
                        Descripcion = descripcion,
                        CodArt = codigo,
                        Cantid = cantidad,
                        Costo = costo,
                        Subtotal = subtotal
                    });
                }

                return listaCarritos;
            }
        }
        /// <summary>
        /// Returns "OK" on success, or the first message that stops the order: the validation text,
        /// the credit-limit notice, the stock notice or a save error. The date and voucher code are
        /// set before the cart is loaded, and the cart is loaded again after a successful save.
        /// </summary>
        public string FinalizarPedido(string compro)
        {
            using (var EN = _entornoFactoryService.GetNuevoEntorno())
            {
                SetearNoConHelper(EN);
                var msg = "";
                _comproNoConHelper.Cab.FECHA_ = DateTime.Now;
                _comproNoConHelper.Codigo = compro;
                _comproNoConHelper.CargoCarritoDelCliente();
                if (_comproNoConHelper.Validar(ref msg))
                {
                    string msgControlLimite = ControlLimiteSuperado();
                    if (msgControlLimite != "")
                        return msgControlLimite;
                    #region Control de Stock
                    string msgControlStock = ControlDeStockSuperado();
                    if (msgControlStock != "")
                        return msgControlStock;
                    #endregion
                    // A Grabar result of 0 is treated as a failed save.
                    if (_comproNoConHelper.Grabar() == 0)
                        return "Error al grabar pedido.";
                    _comproNoConHelper.CargoCarritoDelCliente();
                    return "OK";
                }
                else
                    return msg;
            }
        }
        /// <summary>
        /// Reads the helper set up by FinalizarPedido and opens its own Entorno for stock queries.
        /// Nothing is checked when SinCtrlStock is set, or when the voucher neither lowers stock
        /// nor commits it with a "-" sign.
        /// </summary>
        private string ControlDeStockSuperado()
        {
            using (var EN = _entornoFactoryService.GetNuevoEntorno())
            {
                var stockHelper = new BEStock(EN);

                if (_comproNoConHelper.SinCtrlStock)
                    return "";

                if ((_comproNoConHelper.AfectaStock && _comproNoConHelper.Com.SIGSTK_ == "-") || (_comproNoConHelper.ComprometeStock && _comproNoConHelper.Com.SIGCPR_ == "-"))
                {
                    // Lines are grouped by CODART and their CANTID summed, so repeated lines of
                    // one article are checked together. Example: physical 10 and committed 4 leave
                    // 6; lines of 4 and 3 sum to 7, which exceeds 6 and returns that article's
                    // message. Physical stock is read for the user's deposit, committed stock for
                    // the article as a whole, and the first short article ends the check.
                    var articulosAgrupados = _comproNoConHelper.DtDet(0, false).AsEnumerable().GroupBy(x => x.Field<string>("CODART"));
                    foreach (var grupo in articulosAgrupados)
                    {
                        string codart = grupo.Key; // El código del artículo es la clave del grupo
                        string descri = grupo.First().Field<string>("DESCRI"); // Tomamos la descripción del primer registro del grupo (son iguales para el mismo artículo)
                        var stockFisico = stockHelper.ObtenerStockFisico(codart, _comproNoConHelper.EN.Usuario.DEPOSI_);
                        var stockComprometidoDelArticulo = stockHelper.ObtenerStockComprometido(codart);
                        var cantidadSumadaDelMismoArticulo = grupo.Sum(x => x.Field<decimal>("CANTID"));
                        if ((stockFisico - stockComprometidoDelArticulo) < cantidadSumadaDelMismoArticulo)
                        {
                            return "No hay stock suficiente disponible para el articulo: " + descri + " (" + codart + ")";
                        }
                    }
                }
                return "";
            }
        }
        /// <summary>
        /// Returns a message quoting LIMCTA_ only when the helper controls the current-account
        /// credit limit and LimiteCuentaSuperado reports it exceeded; otherwise the empty string
        /// lets FinalizarPedido go on.
        /// </summary>
        private string ControlLimiteSuperado()
        {
            using (var EN = _entornoFactoryService.GetNuevoEntorno())
            {
                if (_comproNoConHelper.ControlaLimiteCreditoCtaCte && _comproNoConHelper.LimiteCuentaSuperado())
                {
                    return "Esta superando el limite de credito de " + _comproNoConHelper.Cuenta.LIMCTA_.ToString();
                }
                return "";
            }
        }

        /// <summary>
        /// Maps each state row to an ESTADOSNOCON bound to this Entorno. The (short) cast unboxes
        /// NUMERO and throws InvalidCastException unless the column value is a boxed Int16.
        /// </summary>
        public List<ESTADOSNOCON> ObtenerEstados(Dictionary<string, object> filtros)
        {
            using (var EN = _entornoFactoryService.GetNuevoEntorno())
            {
                var stockHelper = new BEStock(EN);
                var estados = stockHelper.ObtenerEstadosNoCon();
                var listaEstados = new List<ESTADOSNOCON>();
                foreach (DataRow estado in estados.Rows)
                {
                    var estadonocon = new ESTADOSNOCON(EN)
                    {
                        NUMERO_ = (short)estado["NUMERO"],
                        NOMBRE_ = estado["NOMBRE"].ToString()
                    };
                    listaEstados.Add(estadonocon);
                }
                return listaEstados;
            }
        }
    }
}
