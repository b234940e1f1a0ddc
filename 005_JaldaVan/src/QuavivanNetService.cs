/*
 * Reads the pending-invoice data for one invoice number from a SOAP web service into a DataTable,
 * and writes any DataTable out as semicolon-separated text. The two methods share no state; the
 * table returned by ObtenerPendientesPorFactura has the type GuardarFactura takes, so it can be
 * passed straight to it.
 */
using JaldaVan.QuavivanNetWS;
using System;
using System.Data;
using System.IO;
using System.Net;

namespace JaldaVan
{
    public class QuavivanNetService
    {
        public QuavivanNetService()
        {
        }

        /// <summary>
        /// Obtiene las facturas pendientes de comprobación de recepción de productos (QuavivanNet).
        /// </summary>
        /// <param name="nroFac"></param>
        /// <returns></returns>
        public DataTable ObtenerPendientesPorFactura(int nroFac)
        {
            try
            {
                FactElectronica objFactEltronica = new FactElectronica
                {
                    Credentials = new NetworkCredential("<DISPRONET_USER>", "<DISPRONET_PASSWORD>")
                };
                DataSet dsFactura = objFactEltronica.Pendientes_Por_Factura(nroFac);
                // Only the first table of the returned DataSet is used; if the set has no tables
                // this indexer throws.
                return dsFactura.Tables[0];
            }
            catch (Exception)
            {
                // A bare throw rethrows the original exception with its stack trace intact.
                throw;
            }
        }

        /// <summary>
        /// Genera un archivo CSV con los datos de la factura.
        /// </summary>
        /// <param name="dtFactura"></param>
        public string GuardarFactura(DataTable dtFactura, string pathArchivo)
        {
            try
            {
                // This StreamWriter constructor creates the file or overwrites an existing one.
                using (StreamWriter sw = new StreamWriter(pathArchivo))
                {
                    for (int i = 0; i < dtFactura.Columns.Count; i++)
                    {
                        // Header names are written as they are, with no quoting, unlike the row
                        // values below.
                        sw.Write(dtFactura.Columns[i]);
                        // The separator goes only between columns, so three columns give "a;b;c"
                        // with no trailing semicolon.
                        if (i < dtFactura.Columns.Count - 1)
                        {
                            sw.Write(";");
                        }
                    }
                    sw.WriteLine();
                    foreach (DataRow row in dtFactura.Rows)
                    {
                        for (int i = 0; i < dtFactura.Columns.Count; i++)
                        {
                            // Values containing ';', '"' or a line break are quoted, with inner
                            // quotes doubled. DBNull is written as empty.
                            string valor = row[i].ToString();
                            if (valor.IndexOfAny(new[] { ';', '"', '\r', '\n' }) >= 0)
                            {
                                valor = "\"" + valor.Replace("\"", "\"\"") + "\"";
                            }
                            sw.Write(valor);
                            if (i < dtFactura.Columns.Count - 1)
                            {
                                sw.Write(";");
                            }
                        }
                        sw.WriteLine();
                    }
                }
                return "Archivo CSV guardado exitosamente.";
            }
            catch (Exception ex)
            {
                // Success and failure both come back as plain strings, so no exception reaches the
                // caller.
                return ex.Message;
            }
        }
    }
}
