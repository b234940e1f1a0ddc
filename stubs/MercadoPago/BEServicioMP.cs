// Stand-in for the MercadoPago stores and QR cash boxes service: the account's stores and boxes are kept in memory for the session.
using System;
using System.Data;

namespace SylaVel
{
    public class BEServicioMP
    {
        public const string MP_URL_LOCALES_CREAR = "http://127.0.0.1/mercadopago/locales/crear";
        public const string MP_URL_LOCALES_CONSULTAR = "http://127.0.0.1/mercadopago/locales";

        private static readonly DataTable sucursales = Tabla("location");
        private static readonly DataTable cajas = Tabla("STOREID", "fixed_amount");
        private static int ultimoId;

        public BEServicioMP(object entorno) { }

        private static DataTable Tabla(params string[] extra)
        {
            var dt = new DataTable();
            foreach (var c in new[] { "ID", "IDMEPA", "NOMBRE" }) dt.Columns.Add(c, typeof(string));
            foreach (var c in extra) dt.Columns.Add(c, typeof(string));
            return dt;
        }

        private static string NuevoId() => (++ultimoId).ToString();

        private static DataRow Buscar(DataTable dt, string id)
        {
            foreach (DataRow r in dt.Rows)
                if ((string)r["ID"] == id) return r;
            throw new InvalidOperationException("MercadoPago: no existe el elemento " + id);
        }

        public DataTable BuscarSucursales() { lock (sucursales) return sucursales.Copy(); }

        /// <summary>Adds a store with the account's next number as its external id.</summary>
        public void CrearSucursal()
        {
            lock (sucursales)
            {
                string id = NuevoId();
                sucursales.Rows.Add(id, "SUC" + id, "Sucursal " + id, "{}");
            }
        }

        /// <summary>Null name or external id keeps the current one.</summary>
        public bool ModificarSucursal(string id, string externalId, string nombre)
        {
            lock (sucursales)
            {
                var r = Buscar(sucursales, id);
                if (externalId != null) r["IDMEPA"] = externalId;
                if (nombre != null) r["NOMBRE"] = nombre;
                return true;
            }
        }

        /// <summary>Boxes of one store by its external id; an empty id lists all.</summary>
        public DataTable BuscarCajas(string storeExternalId)
        {
            lock (cajas)
            {
                var dt = cajas.Clone();
                foreach (DataRow r in cajas.Rows)
                    if (string.IsNullOrEmpty(storeExternalId) || (string)r["STOREID"] == storeExternalId) dt.ImportRow(r);
                return dt;
            }
        }

        public void CrearCaja(string externalId, string storeExternalId, string nombre, bool montoFijo)
        {
            lock (cajas)
            {
                string id = NuevoId();
                cajas.Rows.Add(id, externalId, nombre, storeExternalId, "{\"qr\":\"" + UrlQR(externalId) + "\"}");
            }
        }

        public bool ModificarCaja(string id, string storeExternalId, string nombre)
        {
            lock (cajas)
            {
                var r = Buscar(cajas, id);
                if (storeExternalId != null) r["STOREID"] = storeExternalId;
                if (nombre != null) r["NOMBRE"] = nombre;
                return true;
            }
        }

        public void EliminarCaja(string id)
        {
            lock (cajas) cajas.Rows.Remove(Buscar(cajas, id));
        }

        /// <summary>Address of the QR image of a box by its external id; empty when the box does not exist.</summary>
        public string ObtenerUrlQRCaja(string externalId)
        {
            lock (cajas)
                foreach (DataRow r in cajas.Rows)
                    if ((string)r["IDMEPA"] == externalId) return UrlQR(externalId);
            return string.Empty;
        }

        private static string UrlQR(string externalId) => "http://127.0.0.1/mercadopago/qr/" + Uri.EscapeDataString(externalId ?? "");
    }
}
