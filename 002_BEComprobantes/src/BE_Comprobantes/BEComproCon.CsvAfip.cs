/*
 * Adds cancellation recording, cash-shift closing, account checks and an import path for delimited
 * voucher files to the voucher business object. LeerCsvAfip builds a typed table through
 * CrearColumnasDtAfip and LlenarDtDesdeCsv, then enriches each row in ProcesarFila against a
 * voucher-type table and database lookups. FiltrarComprobantesAfip narrows that table by date
 * range and field values. CargarComprobantesAfip turns each remaining row into a new BEComproCon,
 * saves it and writes the outcome back into the row. Saving methods share the EN database
 * connection and its parameter list, and they open, commit or roll back transactions around their
 * steps.
 */
using Comunes;
using CsvHelper;
using CsvHelper.Configuration;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using SqlKata;
using StorageSystem;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlTypes;
using System.Dynamic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using static SylaVel.TABLAS;
using static Comunes.FuncionesComunes;
using Formatting = Newtonsoft.Json.Formatting;

namespace BE_Comprobantes
{
  public partial class BEComproCon : BE_Comprobantes.BEComprobantes
  {
    /// <summary>
    /// Saves the current voucher as canceled inside one transaction: it creates and saves an Asi
    /// entry, links the header to that entry, saves the header, then records a transaction row and
    /// a log entry. Returns the new entry number on success. On any failure it rolls back, logs and
    /// raises HayEvento, and returns 0 without rethrowing, so callers must test for 0.
    /// </summary>
    public int GrabarCancelado()
    {
      try
      {
        EN.DB.InicioTransaccion();
        // The generated number is reused as ASINUM_ and later as the header's ASIENT_ link.
        this.Asi.NUMERO_ = this.EN.DB.Gen_ID(TABLAS.ASIENTOSX.TABLA_, 1);
        this.Asi.FECHA_ = this.FechaValida(this.Cab.FECHA_);
        this.Asi.CONCEP_ = this.EN.CHARLARGO("el1693") + this.Cab.COMPRO_ + " " + this.Com.LABEL_ + " " + this.NroComMostrar + " " + this.Cab.TITULA_ + " " + this.Cab.OBSERV_;
        this.Asi.TIPO_ = FuncionesComunes.NNInt16(FuncionesComunes.ETipoAsientos.Auxiliar);
        this.Asi.OCULTA_ = false;
        // A DEPOSI_ already set on the entry is kept. Only 0 falls back to the user's value, while
        // ASIDEP_ always takes the user's value.
        if (this.Asi.DEPOSI_ == 0)
          this.Asi.DEPOSI_ = this.EN.Usuario.DEPOSI_;
        this.Asi.ASIDEP_ = this.EN.Usuario.DEPOSI_;
        this.Asi.ASINUM_ = this.Asi.NUMERO_;
        this.Asi.RESPON_ = this.EN.Usuario.NUMERO_;
        this.Asi.UNINEG_ = this.Cab.UNINEG_;
        this.Asi.FECING_ = this.EN.FechaServer();
        this.Asi.PRESUP_ = this.EsPresupuesto;
        this.Asi.SUBTIP_ = 0;
        this.Asi.HORA_ = DateTime.Now.TimeOfDay;
        // A false return is turned into an exception so that the catch block rolls the transaction
        // back.
        if (!this.Asi.Agregar())
          throw new Exception(this.EN.CHARLARGO("el1692"));
        this.Cab.ASIENT_ = this.Asi.NUMERO_;
        this.Cab.FECHA_ = FuncionesComunes.NNDate(this.Cab.FECHA_);
        this.Cab.FECVEN_ = FuncionesComunes.NNDate(this.Cab.FECVEN_);
        // FECANU_ carries the server entry time only for this save. It is cleared right after the
        // save and again in the catch block, so the in-memory header never keeps a cancel date.
        this.Cab.FECANU_ = this.Asi.FECING_;
        this.Cab.NROCOM_ = this.NroComGraba;
        // OBSERV_ now starts with the text under el1693, so the log text built below contains that
        // text twice: once as its prefix and once inside the observations.
        this.Cab.OBSERV_ = this.EN.CHARLARGO("el1693") + this.Cab.OBSERV_;
        if (!this.Cab.Agregar())
          throw new Exception(this.EN.CHARLARGO("el1695"));
        this.Cab.FECANU_ = FuncionesComunes.NNDate(null);
        // The short argument is 1 for a presupuesto and 2 otherwise.
        this.EN.GraboTran(this.Com.TABLA_, COMPROBANTES.TABLAX.TABLA_, this.Asi.ASIDEP_, this.Asi.NUMERO_, this.Com.CODIGO_, FuncionesComunes.NNInt16(this.EsPresupuesto ? 1 : 2), this.Asi.CONCEP_.Trim(), this.PtoVta, this.Cta.ZONA_);
        string sConcep = this.EN.CHARLARGO("el1693") + this.Cab.COMPRO_ + " " + this.Com.LABEL_ + " " + this.NroComMostrar + " " + this.Cab.TITULA_ + " " + this.Cab.OBSERV_;
        this.EN.GrabarLog(this.UseCase, sConcep, this.Cab.ASIENT_, this.EN.CHARLARGO("el1691"));
        // Commits only after the entry, the header, the transaction row and the log have all been
        // written.
        this.EN.DB.FinTransaccion();
        return this.Asi.NUMERO_;
      }
      catch (Exception ex)
      {
        this.Cab.FECANU_ = FuncionesComunes.NNDate(null);
        this.EN.DB.RollbackTransaccion();
        FuncionesComunes.WriteLog(ex, this.EN.CHARLARGO("el1696") + this.Cab.COMPRO_ + this.EN.CHARLARGO("el1698") + this.NroComGraba);
        this.HayEvento?.Invoke(SystemEvents.CloseFilter, ex.Message);
        string sConcep = this.EN.CHARLARGO("el1697") + ex.Message + " " + this.Cab.COMPRO_ + " " + this.Com.LABEL_ + " " + this.NroComMostrar + " " + this.Cab.TITULA_ + " " + this.Cab.OBSERV_;
        this.EN.GrabarLog(this.UseCase, sConcep, this.Cab.ASIENT_, this.EN.CHARLARGO("el1691"));
        // 0 is the failure signal for callers.
        return 0;
      }
    }

    /// <summary>
    /// Builds a parameterised query from text keys. The unit parameter uses the header's UNINEG_,
    /// or the user's value when the header has 0. The code parameter uses sCom when one is given,
    /// else Com.CODIGO_. Example: Imp = 0 and sCom = "" runs el1699 + el1701 + el1702 with two
    /// parameters, while Imp = 3 adds a third parameter and uses el1700 instead of el1701.
    /// </summary>
    public DataTable AutoAsiento(short Imp = 0, string sCom = "")
    {
      AUTOASIENTO autoasiento = new AUTOASIENTO(this.EN);
      // Clears parameters left over from earlier calls so that they do not bind into this query.
      this.EN.DB.ClearAllParameters();
      this.EN.DB.AddParameter<short>(this.EN.CHARLARGO("el1175"), this.Cab.UNINEG_ == 0 ? this.EN.Usuario.UNINEG_ : this.Cab.UNINEG_, null);
      if (string.IsNullOrEmpty(sCom))
        this.EN.DB.AddParameter<string>(this.EN.CHARLARGO("el391"), this.Com.CODIGO_, null);
      else
        this.EN.DB.AddParameter<string>(this.EN.CHARLARGO("el391"), sCom, null);
      string sSql = this.EN.CHARLARGO("el1699");
      if (Imp > 0)
      {
        this.EN.DB.AddParameter<short>(this.EN.CHARLARGO("el1174"), Imp, null);
        sSql += this.EN.CHARLARGO("el1700");
      }
      else
        sSql += this.EN.CHARLARGO("el1701");
      return this.EN.Query(sSql + this.EN.CHARLARGO("el1702"));
    }

    /// <summary>
    /// True only when a percepciones account exists, that account fails Esimputable, and
    /// LlevaPercepciones is set.
    /// </summary>
    public bool ConGrillaDePercepciones()
    {
      string sCuenta = this.GetCuenta(FuncionesComunes.EImputaciones.Percepciones, 0);
      return !string.IsNullOrEmpty(sCuenta) && !this.Esimputable(sCuenta) && this.LlevaPercepciones;
    }

    /// <summary>
    /// Returns the Ventas account description only in liq-tar mode or when discounts with IVA are
    /// accepted, and only if that account passes Esimputable and validates in PLANCUENTAS.
    /// Otherwise it returns "".
    /// </summary>
    public string AceptaDtosConIVADescri()
    {
      string descri = "";
      if (this.EnModoLiqTar || this.AceptaDtosConIVA)
      {
        string sCuenta = this.GetCuenta(FuncionesComunes.EImputaciones.Ventas, 0);
        if (this.Esimputable(sCuenta))
        {
          PLANCUENTAS plancuentas = new PLANCUENTAS(this.EN);
          plancuentas.CUENTA_ = sCuenta;
          if (plancuentas.Validar())
            descri = plancuentas.DESCRI_;
        }
      }
      return descri;
    }

    /// <summary>
    /// An account is imputable only when it has exactly 12 characters and its last four differ from
    /// the text under el1703. Null, empty or 11-character values give false.
    /// </summary>
    public bool Esimputable(string sCuenta)
    {
      return !string.IsNullOrEmpty(sCuenta) && sCuenta.Length == 12 && FuncionesComunes.Right(sCuenta, 4) != this.EN.CHARLARGO("el1703");
    }

    /// <summary>
    /// Convenience overload that throws away the error text.
    /// </summary>
    public bool CerrarTurnoCaja(int nroTurno, bool conCierreZ)
    {
      string strErr = "";
      return this.CerrarTurnoCaja(nroTurno, conCierreZ, ref strErr);
    }

    /// <summary>
    /// Closes the shift without a Z close and throws away the error text.
    /// </summary>
    public bool CerrarTurnoCaja(int nroTurno)
    {
      string strErr = "";
      return this.CerrarTurnoCaja(nroTurno, false, ref strErr);
    }

    /// <summary>
    /// Opens, commits and rolls back its own transaction only when NoAtomico is false, which leaves
    /// the transaction to callers that set NoAtomico. Failures are rethrown rather than returned as
    /// false, so the true result is the only one this method returns.
    /// </summary>
    public bool CerrarTurnoCaja(int nroTurno, bool conCierreZ, ref string strErr)
    {
      try
      {
        if (!this.NoAtomico)
          this.EN.DB.InicioTransaccion();
        // The fiscal Z close runs only when requested and a driver is present. It runs before the
        // cash-shift close, so a failed connection stops the method before any shift is closed.
        if (conCierreZ && this.DriverFiscal != null)
        {
          if (this.DriverFiscal.IniciarConexion())
          {
            this.DriverFiscal.CierreZ();
            this.DriverFiscal.FinConexion();
          }
          else
            throw new Exception(this.EN.CHARLARGO("el1704"));
        }
        // The helper fills strErr. A false result becomes an exception with a fixed message, while
        // strErr still reaches the caller through the ref parameter.
        if (!this.TesoreriaHelper.CerrarTurnoCaja(nroTurno, ref strErr))
          throw new Exception(this.EN.CHARLARGO("el1705"));
        if (!this.NoAtomico)
          this.EN.DB.FinTransaccion();
        return true;
      }
      catch (Exception ex)
      {
        if (!this.NoAtomico)
          this.EN.DB.RollbackTransaccion();
        throw ex;
      }
    }

    /// <summary>
    /// Loads the file into a typed table, then adds result columns, and for each row looks up its
    /// voucher type in dtTiposCom and enriches it with ProcesarFila. Rows whose type code has no
    /// match stay in the table with the added columns left as DBNull. Any failure is wrapped in a
    /// fixed message that keeps the original exception as its inner exception.
    /// </summary>
    public DataTable LeerCsvAfip(string filePath)
    {
      try
      {
        DataTable dtAfip = this.CrearColumnasDtAfip();
        // The type table is read once and then searched in memory for each row.
        DataTable dtTiposCom = this.EN.Query(this.EN.CHARLARGO("el1706"));
        this.LlenarDtDesdeCsv(filePath, dtAfip);
        // These columns are added after the file is read, so LlenarDtDesdeCsv fills only the base
        // columns and ProcesarFila fills these.
        dtAfip.Columns.Add(this.EN.CHARLARGO("el1707"), typeof (Decimal));
        dtAfip.Columns.Add(this.EN.CHARLARGO("el1708"), typeof (DateTime));
        dtAfip.Columns.Add(this.EN.CHARLARGO("el1709"));
        dtAfip.Columns.Add(this.EN.CHARLARGO("el1710"));
        dtAfip.Columns.Add(this.EN.CHARLARGO("el1711"));
        dtAfip.Columns.Add(this.EN.CHARLARGO("el1712"), typeof (Decimal));
        dtAfip.Columns.Add(this.EN.CHARLARGO("el1713"), typeof (Decimal));
        dtAfip.Columns.Add(this.EN.CHARLARGO("el1714"));
        dtAfip.Columns.Add(this.EN.CHARLARGO("el1715"));
        foreach (DataRow fila in dtAfip.Rows)
        {
          string codTipoCom = fila[this.EN.CHARLARGO("el1716")].ToString();
          DataRow[] dataRows = new DataRow[0];
          dataRows = dtTiposCom.Select(this.EN.CHARLARGO("el1717") + codTipoCom + this.EN.CHARLARGO("el1718"));
          // When several type rows match, only the first one is used.
          if (dataRows.Length != 0)
          {
            DataRow tipoCom = dataRows[0];
            this.ProcesarFila(fila, tipoCom);
          }
        }
        return dtAfip;
      }
      catch (Exception ex)
      {
        throw new Exception(this.EN.CHARLARGO("el1719"), ex);
      }
    }

    /// <summary>
    /// Fills the added columns of one imported row. It copies the date, takes two fields from the
    /// type row, and looks up an account number from the row's numeric field and normalized key. It
    /// stores the amount difference and zeroes two amount columns, then queries for an existing
    /// record by type code, key and padded number. When a record is found it sets the el1714 column
    /// to true; otherwise that column stays DBNull.
    /// </summary>
    private void ProcesarFila(DataRow row, DataRow tipoCom)
    {
      try
      {
        row[this.EN.CHARLARGO("el1708")] = row[this.EN.CHARLARGO("el1720")];
        row[this.EN.CHARLARGO("el1709")] = tipoCom[this.EN.CHARLARGO("el1721")].ToString();
        row[this.EN.CHARLARGO("el1710")] = tipoCom[this.EN.CHARLARGO("el1710")].ToString();
        this.EN.AddParameter(this.EN.CHARLARGO("el1722"), FuncionesComunes.NNInt16(row[this.EN.CHARLARGO("el1723")]));
        // claveCuenta is normalized by one text replacement and then used in both lookups below.
        string claveCuenta = FuncionesComunes.NNString(row[this.EN.CHARLARGO("el1724")]).Replace(this.EN.CHARLARGO("el1725"), this.EN.CHARLARGO("el1726"));
        this.EN.AddParameter(this.EN.CHARLARGO("el1727"), claveCuenta);
        int number = this.EN.DB.GetNumber(this.EN.CHARLARGO("el1728"));
        row[this.EN.CHARLARGO("el1711")] = number;
        decimal ingGrav = FuncionesComunes.NNDecimal(row[this.EN.CHARLARGO("el1729")]);
        decimal ingNoGrav = FuncionesComunes.NNDecimal(row[this.EN.CHARLARGO("el1730")]);
        decimal impExe = FuncionesComunes.NNDecimal(row[this.EN.CHARLARGO("el1731")]);
        decimal otrosTributos = FuncionesComunes.NNDecimal(row[this.EN.CHARLARGO("el1732")]);
        decimal iva = FuncionesComunes.NNDecimal(row[this.EN.CHARLARGO("el1757")]);
        decimal impTot = FuncionesComunes.NNDecimal(row[this.EN.CHARLARGO("el1734")]);
        // inGrIm and percep are passed as 0. Example: impTot 121, ingGrav 100, iva 21 and the rest
        // 0 gives 0, while impTot 125 gives 4.
        row[this.EN.CHARLARGO("el1712")] = this.CalcularDiferenciaMontosAfip(ingGrav, 0M, ingNoGrav, impExe, otrosTributos, iva, impTot, 0M);
        // This constructor yields zero with scale 2, that is 0.00.
        row[this.EN.CHARLARGO("el1707")] = new Decimal(0, 0, 0, false, 2);
        row[this.EN.CHARLARGO("el1713")] = new Decimal(0, 0, 0, false, 2);
        this.EN.DB.AddParameter<object>(this.EN.CHARLARGO("el1735"), row[this.EN.CHARLARGO("el1716")], null);
        this.EN.DB.AddParameter<string>(this.EN.CHARLARGO("el1736"), claveCuenta, null);
        // The number is padded to 8 digits with leading zeros, so "123" becomes "00000123".
        string nroComprobante = row[this.EN.CHARLARGO("el1737")].ToString().PadLeft(8, '0');
        this.EN.DB.AddParameter<string>(this.EN.CHARLARGO("el1738"), nroComprobante, null);
        string sSql = this.EN.CHARLARGO("el1739");
        if (this.EN.Query(sSql).Rows.Count <= 0)
          return;
        row[this.EN.CHARLARGO("el1714")] = true;
      }
      catch (Exception ex)
      {
        // Only the message is carried forward; LeerCsvAfip then wraps it again.
        throw new Exception(ex.Message);
      }
    }

    /// <summary>
    /// Reads the delimited file with CsvHelper, using invariant culture, a delimiter from the text
    /// under el1619, and skipping blank lines. Each record becomes one new row, and every mapped
    /// column is given a value.
    /// </summary>
    private void LlenarDtDesdeCsv(string filePath, DataTable dtAfip)
    {
      try
      {
        CsvConfiguration configuration = new CsvConfiguration(CultureInfo.InvariantCulture)
        {
          Delimiter = this.EN.CHARLARGO("el1619"),
          IgnoreBlankLines = true
        };
        // Maps a file header name (the key) to a table column (the value). Every value must name a
        // column created in CrearColumnasDtAfip, because it indexes dtAfip.Columns. A repeated key
        // would make the initializer throw.
        Dictionary<string, string> columnMappings = new Dictionary<string, string>()
        {
          {
            this.EN.CHARLARGO("el1741"),
            this.EN.CHARLARGO("el1720")
          },
          {
            this.EN.CHARLARGO("el1742"),
            this.EN.CHARLARGO("el1716")
          },
          {
            this.EN.CHARLARGO("el1743"),
            this.EN.CHARLARGO("el1179")
          },
          {
            this.EN.CHARLARGO("el1744"),
            this.EN.CHARLARGO("el1177")
          },
          {
            this.EN.CHARLARGO("el1745"),
            this.EN.CHARLARGO("el1737")
          },
          {
            this.EN.CHARLARGO("el1746"),
            this.EN.CHARLARGO("el1178")
          },
          {
            this.EN.CHARLARGO("el1747"),
            this.EN.CHARLARGO("el1723")
          },
          {
            this.EN.CHARLARGO("el1748"),
            this.EN.CHARLARGO("el1724")
          },
          {
            this.EN.CHARLARGO("el1749"),
            this.EN.CHARLARGO("el1180")
          },
          {
            this.EN.CHARLARGO("el1750"),
            this.EN.CHARLARGO("el1176")
          },
          {
            this.EN.CHARLARGO("el1751"),
            this.EN.CHARLARGO("el1181")
          },
          {
            this.EN.CHARLARGO("el1752"),
            this.EN.CHARLARGO("el1729")
          },
          {
            this.EN.CHARLARGO("el1753"),
            this.EN.CHARLARGO("el1730")
          },
          {
            this.EN.CHARLARGO("el1754"),
            this.EN.CHARLARGO("el1731")
          },
          {
            this.EN.CHARLARGO("el1755"),
            this.EN.CHARLARGO("el1732")
          },
          {
            this.EN.CHARLARGO("el1757"),
            this.EN.CHARLARGO("el1757")
          },
          {
            this.EN.CHARLARGO("el1758"),
            this.EN.CHARLARGO("el1734")
          }
        };
        using (StreamReader reader = new StreamReader(filePath))
        {
          using (CsvReader csvReader = new CsvReader(reader, configuration))
          {
            // The first Read followed by ReadHeader consumes the header record, which lets
            // GetField look fields up by header name.
            csvReader.Read();
            csvReader.ReadHeader();
            while (csvReader.Read())
            {
              DataRow row = dtAfip.NewRow();
              foreach (KeyValuePair<string, string> mapeo in columnMappings)
              {
                string key = mapeo.Key;
                string columna = mapeo.Value;
                // A non-empty field is parsed by the target column's type. An empty one gets 0,
                // DateTime.MinValue or "", so the base columns never hold DBNull.
                if (!string.IsNullOrEmpty(csvReader.GetField(key)))
                {
                  if (dtAfip.Columns[columna].DataType == typeof (Decimal))
                    row[columna] = this.ConvertToDecimal(csvReader.GetField(key));
                  else if (dtAfip.Columns[columna].DataType == typeof (DateTime))
                  {
                    DateTime dateTime = DateTime.ParseExact(csvReader.GetField(key), this.EN.CHARLARGO("el1759"), CultureInfo.InvariantCulture);
                    // The date is parsed with one exact format and stored as a string in a second
                    // format. The DataTable converts that string back into its DateTime column on
                    // assignment.
                    row[columna] = dateTime.ToString(this.EN.CHARLARGO("el1760"));
                  }
                  else
                    row[columna] = csvReader.GetField(key);
                }
                else if (dtAfip.Columns[columna].DataType == typeof (Decimal))
                  row[columna] = 0M;
                else if (dtAfip.Columns[columna].DataType == typeof (DateTime))
                  row[columna] = DateTime.MinValue.ToString(this.EN.CHARLARGO("el1760"));
                else
                  row[columna] = string.Empty;
              }
              dtAfip.Rows.Add(row);
            }
          }
        }
      }
      catch (Exception ex)
      {
        // Only the message is carried forward, and the original exception is dropped.
        throw new Exception(ex.Message);
      }
    }

    /// <summary>
    /// Turns a comma into a dot and parses with invariant culture, so "1234,56" gives 1234.56. A
    /// value with both separators such as "1.234,56" becomes "1.234.56", and Decimal.Parse throws
    /// FormatException.
    /// </summary>
    private Decimal ConvertToDecimal(string value)
    {
      value = value.Replace(',', '.');
      return Decimal.Parse(value, CultureInfo.InvariantCulture);
    }

    /// <summary>
    /// Creates the base schema. The date column and the six amount columns are typed, and the rest
    /// default to string. These names must match the values in the LlenarDtDesdeCsv mapping.
    /// </summary>
    private DataTable CrearColumnasDtAfip()
    {
      DataTable dtAfip = new DataTable();
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1720"), typeof (DateTime));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1716"));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1179"));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1177"));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1737"));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1178"));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1723"));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1724"));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1180"));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1176"));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1181"));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1729"), typeof (Decimal));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1730"), typeof (Decimal));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1731"), typeof (Decimal));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1732"), typeof (Decimal));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1757"), typeof (Decimal));
      dtAfip.Columns.Add(this.EN.CHARLARGO("el1734"), typeof (Decimal));
      return dtAfip;
    }

    /// <summary>
    /// Returns how far the total differs from the sum of its parts. Example: impTot 121 with
    /// ingGrav 100 and iva 21 gives 0, and impTot 120 gives -1.
    /// </summary>
    public Decimal CalcularDiferenciaMontosAfip(Decimal ingGrav, Decimal inGrIm, Decimal ingNoGrav, Decimal impExe, Decimal otrosTributos, Decimal iva, Decimal impTot, Decimal percep = 0)
    {
      return impTot - (ingGrav + inGrIm + ingNoGrav + impExe + otrosTributos + iva + percep);
    }

    /// <summary>
    /// Copies the schema with Clone and imports only the rows that pass every filter present, so a
    /// null filtros returns a copy of every row. The date filter applies only when both bound keys
    /// exist. Its bounds are inclusive and compare full DateTime values, and it throws
    /// InvalidCastException if a bound or a row date is not a DateTime.
    /// </summary>
    public DataTable FiltrarComprobantesAfip(DataTable dtComprobantes, Dictionary<string, object> filtros = null)
    {
      DataTable table = dtComprobantes.Clone();
      foreach (DataRow row in dtComprobantes.Rows)
      {
        if (filtros != null && filtros.ContainsKey(this.EN.CHARLARGO("el1761")) && filtros.ContainsKey(this.EN.CHARLARGO("el1762")))
        {
          DateTime desde = (DateTime) filtros[this.EN.CHARLARGO("el1761")];
          DateTime hasta = (DateTime) filtros[this.EN.CHARLARGO("el1762")];
          DateTime fecha = (DateTime) row[this.EN.CHARLARGO("el1720")];
          if (fecha < desde || fecha > hasta)
            continue;
        }
        if (filtros != null && filtros.ContainsKey(this.EN.CHARLARGO("el1763")))
        {
          string valorFiltro = filtros[this.EN.CHARLARGO("el1763")].ToString();
          // Exact, case-sensitive string comparison against the filter value's ToString().
          if (row[this.EN.CHARLARGO("el1724")].ToString() != valorFiltro)
            continue;
        }
        if (filtros != null && filtros.ContainsKey(this.EN.CHARLARGO("el1716")))
        {
          string valorFiltro = filtros[this.EN.CHARLARGO("el1716")].ToString();
          if (row[this.EN.CHARLARGO("el1716")].ToString() != valorFiltro)
            continue;
        }
        table.ImportRow(row);
      }
      return table;
    }

    /// <summary>
    /// For each row it builds a new voucher, sets identifiers and header amounts, resolves the
    /// currency, adds up to four fixed lines plus percepciones lines, saves it, and writes the
    /// outcome into the el1715 column. It returns the same table instance with those changes. An
    /// exception stops the loop, and rows saved before it stay saved.
    /// </summary>
    public DataTable CargarComprobantesAfip(
      DataTable dtComprobantesACargar,
      Dictionary<string, Dictionary<string, object>> dicPercepciones)
    {
      try
      {
        foreach (DataRow c in dtComprobantesACargar.Rows)
        {
          BEComproCon compro = new BEComproCon(this.EN);
          compro.Codigo = FuncionesComunes.NNString(c[this.EN.CHARLARGO("el1709")]);
          compro.NroCtaCte = FuncionesComunes.NNInt32(c[this.EN.CHARLARGO("el1711")]);
          compro.PtoVta = FuncionesComunes.NNInt16(c[this.EN.CHARLARGO("el1179")]);
          compro.Numero = FuncionesComunes.NNInt32(c[this.EN.CHARLARGO("el1737")]);
          compro.Letra = FuncionesComunes.NNString(c[this.EN.CHARLARGO("el1710")]);
          Decimal neto = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO("el1729")]);
          Decimal importeArt3 = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO("el1707")]);
          Decimal iva = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO("el1757")]);
          Decimal diferencia = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO("el1712")]);
          Decimal otrosTributos = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO("el1732")]);
          Decimal impExe = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO("el1731")]);
          Decimal ingNoGrav = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO("el1730")]);
          // Example: impExe 10 and ingNoGrav 5 give a noGravado of 15, stored in NOGRAB_ and
          // posted as a single line.
          Decimal noGravado = impExe + ingNoGrav;
          compro.Cab.TITULA_ = FuncionesComunes.NNString(c[this.EN.CHARLARGO("el1180")]);
          compro.Cab.OBSERV_ = FuncionesComunes.NNString(c[this.EN.CHARLARGO("el1178")]);
          compro.Cab.FECHA_ = FuncionesComunes.NNDateTime(c[this.EN.CHARLARGO("el1720")]);
          compro.Cab.FECVEN_ = FuncionesComunes.NNDateTime(c[this.EN.CHARLARGO("el1708")]);
          compro.Cab.IVA1_ = iva;
          compro.Cab.NETO1_ = neto;
          compro.Cab.NOGRAB_ = noGravado;
          compro.Cab.TOTAL_ = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO("el1734")]);
          this.EN.AddParameter(this.EN.CHARLARGO("el1764"), FuncionesComunes.NNString(c[this.EN.CHARLARGO("el1181")]));
          int moneda = this.EN.DB.GetNumber(this.EN.CHARLARGO("el1765"));
          compro.Cab.MONEDA_ = FuncionesComunes.NNInt16(moneda);
          compro.Cab.TASA_ = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO("el1176")]);
          // The parameter entry is read again for every row, and a missing entry throws and ends
          // the whole import.
          if (!this.EN.PH.Setear(this.EN.CHARLARGO("el1766")))
            throw new Exception(this.EN.CHARLARGO("el1767"));
          // TEXTO2_ must hold at least two comma-separated codes; with fewer, the index 1 access
          // throws IndexOutOfRangeException.
          string articulo1 = this.EN.PH.TEXTO2_.Split(',')[0];
          string articulo2 = this.EN.PH.TEXTO2_.Split(',')[1];
          string articulo3 = this.EN.PH.TEXTO1_;
          string art5 = this.EN.PH.MEMO1_;
          string art4 = this.EN.PH.MEMO2_;
          // The result of this Setear call is not checked, so alicuota takes whatever NUMER1_ PH
          // holds afterwards.
          this.EN.PH.Setear(this.EN.CHARLARGO("el1768"));
          Decimal alicuota = this.EN.PH.NUMER1_;
          // The neto line carries alicuota only when iva is positive. The importeArt3 line always
          // carries alicuota, and the non-taxed and otrosTributos lines carry a rate of 0. Rows
          // coming from LeerCsvAfip hold 0.00 in importeArt3, so they skip that line unless the
          // value was changed.
          if (neto != 0M)
            compro.AddArt(articulo1, 1M, neto, iva > 0M ? alicuota : 0M, 0M, "", 0M, 0, 0M, 0M, "");
          if (importeArt3 != 0M)
            compro.AddArt(articulo3, 1M, importeArt3, alicuota, 0M, "", 0M, 0, 0M, 0M, "");
          if (noGravado != 0M)
            compro.AddArt(articulo2, 1M, noGravado, 0M, 0M, "", 0M, 0, 0M, 0M, "");
          if (otrosTributos != 0M)
            compro.AddArt(art4, 1M, otrosTributos, 0M, 0M, "", 0M, 0, 0M, 0M, "");
          // Percepciones are keyed by the unpadded number, so a row number "00000123" is looked up
          // as "123". Each inner key is the account passed to AddArt. Values that are not a
          // Dictionary<string, object>, or whose importe is not positive, are skipped.
          if (dicPercepciones != null && dicPercepciones.ContainsKey(compro.Numero.ToString()))
          {
            foreach (KeyValuePair<string, object> percepcion in dicPercepciones[compro.Numero.ToString()])
            {
              string ctaCon = percepcion.Key;
              if (percepcion.Value is Dictionary<string, object> datosPercepcion)
              {
                string descri = datosPercepcion.ContainsKey(this.EN.CHARLARGO("el1769")) ? datosPercepcion[this.EN.CHARLARGO("el1769")].ToString() : string.Empty;
                Decimal importe = datosPercepcion.ContainsKey(this.EN.CHARLARGO("el1770")) ? Convert.ToDecimal(datosPercepcion[this.EN.CHARLARGO("el1770")]) : 0M;
                if (importe > 0M)
                  compro.AddArt(art5, 1M, importe, 0M, 0M, descri, 0M, 0, 0M, 0M, ctaCon);
              }
            }
          }
          string StrErr = "";
          // Grabar returns 0 on failure with the reason in StrErr, and the row gets one prefix
          // plus that reason; otherwise it gets another prefix plus the id.
          int id = compro.Grabar(ref StrErr);
          c[this.EN.CHARLARGO("el1715")] = id == 0 ? this.EN.CHARLARGO("el1771") + StrErr : this.EN.CHARLARGO("el1219") + id.ToString();
        }
        return dtComprobantesACargar;
      }
      catch (Exception ex)
      {
        throw new Exception(ex.Message);
      }
    }

    /// <summary>
    /// Copies each row into the table returned by DtRetDet(0, "", false); an empty input leaves it
    /// unchanged.
    /// </summary>
    private void AddRetDet(DataTable dt)
    {
      if (dt.Rows.Count <= 0)
        return;
      foreach (DataRow row in dt.Rows)
        this.DtRetDet(0, "", false).ImportRow(row);
    }

    /// <summary>
    /// Applies only to sales or purchases. TOTAL_ is computed first from the unscaled amounts and
    /// rounded to 2 places, then each field is scaled and rounded to 4 places. Example: NETO1_ 100,
    /// IVA1_ 21, TASA_ 2 gives TOTAL_ 242, NETO1_ 200 and IVA1_ 42. DESCUE_, IMPINT_, DEDNET_ and
    /// DEDNE2_ are scaled but are not part of TOTAL_.
    /// </summary>
    private void AplicarTasa()
    {
      if (!this.EsVentas && !this.EsCompras)
        return;
      this.Cab.TOTAL_ = Math.Round((this.Cab.NETO1_ + this.Cab.NETO2_ + this.Cab.NOGRAB_ + this.Cab.IVA1_ + this.Cab.IVA2_ + this.Cab.RETIVA_ + this.Cab.RETDGR_ + this.Cab.RETGAN_) * this.Cab.TASA_, 2);
      this.Cab.NETO1_ = Math.Round(this.Cab.NETO1_ * this.Cab.TASA_, 4);
      this.Cab.NETO2_ = Math.Round(this.Cab.NETO2_ * this.Cab.TASA_, 4);
      this.Cab.NOGRAB_ = Math.Round(this.Cab.NOGRAB_ * this.Cab.TASA_, 4);
      this.Cab.IVA1_ = Math.Round(this.Cab.IVA1_ * this.Cab.TASA_, 4);
      this.Cab.IVA2_ = Math.Round(this.Cab.IVA2_ * this.Cab.TASA_, 4);
      this.Cab.DESCUE_ = Math.Round(this.Cab.DESCUE_ * this.Cab.TASA_, 4);
      this.Cab.IMPINT_ = Math.Round(this.Cab.IMPINT_ * this.Cab.TASA_, 4);
      this.Cab.RETDGR_ = Math.Round(this.Cab.RETDGR_ * this.Cab.TASA_, 4);
      this.Cab.RETGAN_ = Math.Round(this.Cab.RETGAN_ * this.Cab.TASA_, 4);
      this.Cab.RETIVA_ = Math.Round(this.Cab.RETIVA_ * this.Cab.TASA_, 4);
      this.Cab.DEDNET_ = Math.Round(this.Cab.DEDNET_ * this.Cab.TASA_, 4);
      this.Cab.DEDNE2_ = Math.Round(this.Cab.DEDNE2_ * this.Cab.TASA_, 4);
    }

    /// <summary>
    /// Reverses AplicarTasa by dividing, and returns early when TASA_ is 0 so that no division by
    /// zero occurs. Rounding to 4 places makes a round trip inexact: 100 scaled by a TASA_ of 3 and
    /// divided again gives 33.3333 on the way, which scales back to 99.9999.
    /// </summary>
    private void DesAplicoTasa()
    {
      if (!(this.Cab.TASA_ != 0M) || !this.EsVentas && !this.EsCompras)
        return;
      this.Cab.TOTAL_ = Math.Round((this.Cab.NETO1_ + this.Cab.NETO2_ + this.Cab.NOGRAB_ + this.Cab.IVA1_ + this.Cab.IVA2_ + this.Cab.RETIVA_ + this.Cab.RETDGR_ + this.Cab.RETGAN_) / this.Cab.TASA_, 2);
      this.Cab.NETO1_ = Math.Round(this.Cab.NETO1_ / this.Cab.TASA_, 4);
      this.Cab.NETO2_ = Math.Round(this.Cab.NETO2_ / this.Cab.TASA_, 4);
      this.Cab.NOGRAB_ = Math.Round(this.Cab.NOGRAB_ / this.Cab.TASA_, 4);
      this.Cab.IVA1_ = Math.Round(this.Cab.IVA1_ / this.Cab.TASA_, 4);
      this.Cab.IVA2_ = Math.Round(this.Cab.IVA2_ / this.Cab.TASA_, 4);
      this.Cab.DESCUE_ = Math.Round(this.Cab.DESCUE_ / this.Cab.TASA_, 4);
      this.Cab.IMPINT_ = Math.Round(this.Cab.IMPINT_ / this.Cab.TASA_, 4);
      this.Cab.RETDGR_ = Math.Round(this.Cab.RETDGR_ / this.Cab.TASA_, 4);
      this.Cab.RETGAN_ = Math.Round(this.Cab.RETGAN_ / this.Cab.TASA_, 4);
      this.Cab.RETIVA_ = Math.Round(this.Cab.RETIVA_ / this.Cab.TASA_, 4);
      this.Cab.DEDNET_ = Math.Round(this.Cab.DEDNET_ / this.Cab.TASA_, 4);
      this.Cab.DEDNE2_ = Math.Round(this.Cab.DEDNE2_ / this.Cab.TASA_, 4);
    }

    /// <summary>
    /// Runs only for sales when both sobre-facturación codes are set and DEDTOT_ is nonzero. It
    /// saves a linked voucher with one line worth DEDTOT_ × (1 − PorcenSobreFac / 100), so DEDTOT_
    /// 1000 with 10 gives 900. NoAtomico is set on it, which in the shown code makes methods skip
    /// opening their own transaction. CONTRA_ points the new voucher to this voucher's ASIENT_.
    /// </summary>
    private void GrabarSobreFacturacion()
    {
      if (string.IsNullOrEmpty(this.CodArtSobreFac) || !this.EsVentas || string.IsNullOrEmpty(this.CodCOMSobreFac) || !(this.Cab.DEDTOT_ != 0M))
        return;
      BEComproCon sobreFac = new BEComproCon(this.EN);
      sobreFac.NoAtomico = true;
      sobreFac.Codigo = this.CodCOMSobreFac;
      sobreFac.NroCtaCte = this.NroCtaCte;
      sobreFac.Cab.FORPAG_ = 2;
      sobreFac.Cab.FECHA_ = this.Cab.FECHA_;
      sobreFac.Cab.OBSERV_ = this.EN.CHARLARGO("el1772") + this.NroComMostrar;
      sobreFac.Cab.CONTRA_ = this.Cab.ASIENT_;
      sobreFac.Cab.MONEDA_ = this.Cab.MONEDA_;
      sobreFac.Cab.TASA_ = this.Cab.TASA_;
      sobreFac.TurnoCaja = this.TurnoCaja;
      sobreFac.PtoVta = 1;
      sobreFac.Letra = this.EN.CHARLARGO("el1693");
      // GetProximoNro is called only after the code, point of sale and letter have been assigned.
      sobreFac.GetProximoNro();
      sobreFac.AddArt(this.CodArtSobreFac, 1M, this.Cab.DEDTOT_ * (1M - this.PorcenSobreFac / 100M));
      sobreFac.Grabar();
    }

    /// <summary>
    /// Forwards the code and text to HayEvento when a handler is attached; with no handler it does
    /// nothing.
    /// </summary>
    private void HayErrorFiscal(string cod, string descri)
    {
      this.HayEvento?.Invoke(cod, descri);
    }

    /// <summary>
    /// Binds the header's ASIENT_ under the same parameter key that AutoAsiento uses for the unit.
    /// It does not clear earlier parameters before running the query.
    /// </summary>
    public DataTable ObtenerRemitosLiq()
    {
      string sSql = this.EN.CHARLARGO("el1773");
      this.EN.DB.AddParameter<int>(this.EN.CHARLARGO("el1175"), this.Cab.ASIENT_, null);
      return this.EN.Query(sSql);
    }
  }
}
