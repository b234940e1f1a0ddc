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
    public int GrabarCancelado()
    {
      try
      {
        // The journal entry, the voucher header and the transaction record must all commit
        // together; any failure rolls all three back.
        EN.DB.InicioTransaccion();
        // The entry number comes from the generator before the insert and is reused as ASINUM_ and
        // as the header's ASIENT_, which links the voucher to its entry.
        this.Asi.NUMERO_ = this.EN.DB.Gen_ID((string) TABLAS.ASIENTOSX.TABLA_, 1);
        this.Asi.FECHA_ = this.FechaValida((DateTime?) this.Cab.FECHA_);
        this.Asi.CONCEP_ = this.EN.CHARLARGO((object) "el1693") + this.Cab.COMPRO_ + " " + this.Com.LABEL_ + " " + this.NroComMostrar + " " + this.Cab.TITULA_ + " " + this.Cab.OBSERV_;
        this.Asi.TIPO_ = FuncionesComunes.NNInt16((object) FuncionesComunes.ETipoAsientos.Auxiliar);
        this.Asi.OCULTA_ = false;
        // The warehouse taken from the entry is kept when already set; only zero falls back to the
        // user's warehouse.
        if (this.Asi.DEPOSI_ == (short) 0)
          this.Asi.DEPOSI_ = this.EN.Usuario.DEPOSI_;
        this.Asi.ASIDEP_ = this.EN.Usuario.DEPOSI_;
        this.Asi.ASINUM_ = this.Asi.NUMERO_;
        this.Asi.RESPON_ = this.EN.Usuario.NUMERO_;
        this.Asi.UNINEG_ = this.Cab.UNINEG_;
        this.Asi.FECING_ = this.EN.FechaServer();
        this.Asi.PRESUP_ = this.EsPresupuesto;
        this.Asi.SUBTIP_ = (short) 0;
        this.Asi.HORA_ = DateTime.Now.TimeOfDay;
        if (!((SylaVel.Tabla) this.Asi).Agregar())
          throw new Exception(this.EN.CHARLARGO((object) "el1692"));
        this.Cab.ASIENT_ = this.Asi.NUMERO_;
        this.Cab.FECHA_ = FuncionesComunes.NNDate((object) this.Cab.FECHA_);
        this.Cab.FECVEN_ = FuncionesComunes.NNDate((object) this.Cab.FECVEN_);
        // The cancellation date is set only for this insert and cleared right after, so the
        // in-memory header does not stay marked as cancelled.
        this.Cab.FECANU_ = this.Asi.FECING_;
        this.Cab.NROCOM_ = this.NroComGraba;
        this.Cab.OBSERV_ = this.EN.CHARLARGO((object) "el1693") + this.Cab.OBSERV_;
        if (!((SylaVel.Tabla) this.Cab).Agregar())
          throw new Exception(this.EN.CHARLARGO((object) "el1695"));
        this.Cab.FECANU_ = FuncionesComunes.NNDate((object) null);
        this.EN.GraboTran(this.Com.TABLA_, (string) COMPROBANTES.TABLAX.TABLA_, this.Asi.ASIDEP_, this.Asi.NUMERO_, this.Com.CODIGO_, (int) FuncionesComunes.NNInt16((object) (this.EsPresupuesto ? 1 : 2)), this.Asi.CONCEP_.Trim(), (int) this.PtoVta, (int) this.Cta.ZONA_);
        string sConcep = this.EN.CHARLARGO((object) "el1693") + this.Cab.COMPRO_ + " " + this.Com.LABEL_ + " " + this.NroComMostrar + " " + this.Cab.TITULA_ + " " + this.Cab.OBSERV_;
        this.EN.GrabarLog(this.UseCase, sConcep, this.Cab.ASIENT_, this.EN.CHARLARGO((object) "el1691"));
        this.EN.DB.FinTransaccion();
        return this.Asi.NUMERO_;
      }
      catch (Exception ex)
      {
        // The cancellation date is also cleared on failure, so a retry starts from a header
        // without it.
        this.Cab.FECANU_ = FuncionesComunes.NNDate((object) null);
        this.EN.DB.RollbackTransaccion();
        FuncionesComunes.WriteLog(ex, this.EN.CHARLARGO((object) "el1696") + this.Cab.COMPRO_ + this.EN.CHARLARGO((object) "el1698") + this.NroComGraba);
        this.HayEvento?.Invoke((string) SystemEvents.CloseFilter, ex.Message);
        string sConcep = this.EN.CHARLARGO((object) "el1697") + ex.Message + " " + this.Cab.COMPRO_ + " " + this.Com.LABEL_ + " " + this.NroComMostrar + " " + this.Cab.TITULA_ + " " + this.Cab.OBSERV_;
        this.EN.GrabarLog(this.UseCase, sConcep, this.Cab.ASIENT_, this.EN.CHARLARGO((object) "el1691"));
        // Returning 0 signals failure; on success the new entry number is returned.
        return 0;
      }
    }

    public DataTable AutoAsiento(short Imp = 0, string sCom = "")
    {
      AUTOASIENTO autoasiento = new AUTOASIENTO(this.EN);
      this.EN.DB.ClearAllParameters();
      this.EN.DB.AddParameter<short>(this.EN.CHARLARGO((object) "el1175"), this.Cab.UNINEG_ == (short) 0 ? this.EN.Usuario.UNINEG_ : this.Cab.UNINEG_, (Type) null);
      if (string.IsNullOrEmpty(sCom))
        this.EN.DB.AddParameter<string>(this.EN.CHARLARGO((object) "el391"), this.Com.CODIGO_, (Type) null);
      else
        this.EN.DB.AddParameter<string>(this.EN.CHARLARGO((object) "el391"), sCom, (Type) null);
      string sSql = this.EN.CHARLARGO((object) "el1699");
      // A positive value adds a parameter and a different query fragment; zero or a negative value
      // uses the other fragment.
      if (Imp > (short) 0)
      {
        this.EN.DB.AddParameter<short>(this.EN.CHARLARGO((object) "el1174"), Imp, (Type) null);
        sSql += this.EN.CHARLARGO((object) "el1700");
      }
      else
        sSql += this.EN.CHARLARGO((object) "el1701");
      string str = sSql + this.EN.CHARLARGO((object) "el1702");
      return this.EN.Query(str);
    }

    public bool ConGrillaDePercepciones()
    {
      string sCuenta = this.GetCuenta(FuncionesComunes.EImputaciones.Percepciones, 0);
      return !string.IsNullOrEmpty(sCuenta) && !this.Esimputable(sCuenta) && this.LlevaPercepciones;
    }

    public string AceptaDtosConIVADescri()
    {
      string str = "";
      if (this.EnModoLiqTar || this.AceptaDtosConIVA)
      {
        string sCuenta = this.GetCuenta(FuncionesComunes.EImputaciones.Ventas, 0);
        if (this.Esimputable(sCuenta))
        {
          PLANCUENTAS plancuentas = new PLANCUENTAS(this.EN);
          plancuentas.CUENTA_ = sCuenta;
          if (((SylaVel.Tabla) plancuentas).Validar())
            str = plancuentas.DESCRI_;
        }
      }
      return str;
    }

    public bool Esimputable(string sCuenta)
    {
      // Only a 12-character account whose last four characters differ from the configured suffix
      // counts as one that can be posted to.
      return !string.IsNullOrEmpty(sCuenta) && sCuenta.Length == 12 && FuncionesComunes.Right(sCuenta, 4) != this.EN.CHARLARGO((object) "el1703");
    }

    public bool CerrarTurnoCaja(int nroTurno, bool conCierreZ)
    {
      string strErr = "";
      return this.CerrarTurnoCaja(nroTurno, conCierreZ, ref strErr);
    }

    public bool CerrarTurnoCaja(int nroTurno)
    {
      string strErr = "";
      return this.CerrarTurnoCaja(nroTurno, false, ref strErr);
    }

    public bool CerrarTurnoCaja(int nroTurno, bool conCierreZ, ref string strErr)
    {
      try
      {
        // When NoAtomico is set the caller owns the transaction, so this method neither starts,
        // commits nor rolls it back.
        if (!this.NoAtomico)
          this.EN.DB.InicioTransaccion();
        // The fiscal daily close runs before the shift is closed in the database; the printer
        // action cannot be undone by the rollback if the later step fails.
        if (conCierreZ && this.DriverFiscal != null)
        {
          if (this.DriverFiscal.IniciarConexion())
          {
            this.DriverFiscal.CierreZ();
            this.DriverFiscal.FinConexion();
          }
          else
            throw new Exception(this.EN.CHARLARGO((object) "el1704"));
        }
        if (!this.TesoreriaHelper.CerrarTurnoCaja(nroTurno, ref strErr))
          throw new Exception(this.EN.CHARLARGO((object) "el1705"));
        if (!this.NoAtomico)
          this.EN.DB.FinTransaccion();
        return true;
      }
      catch (Exception ex)
      {
        if (!this.NoAtomico)
          this.EN.DB.RollbackTransaccion();
        // Rethrowing with "throw ex" resets the stack trace to this point.
        throw ex;
      }
    }

    public DataTable LeerCsvAfip(string filePath)
    {
      try
      {
        DataTable dataTable1 = this.CrearColumnasDtAfip();
        DataTable dataTable2 = this.EN.Query(this.EN.CHARLARGO((object) "el1706"));
        this.LlenarDtDesdeCsv(filePath, dataTable1);
        // These columns are added after the CSV is loaded, so the CSV mapping never writes to them
        // and ProcesarFila fills them per row.
        dataTable1.Columns.Add(this.EN.CHARLARGO((object) "el1707"), typeof (Decimal));
        dataTable1.Columns.Add(this.EN.CHARLARGO((object) "el1708"), typeof (DateTime));
        dataTable1.Columns.Add(this.EN.CHARLARGO((object) "el1709"));
        dataTable1.Columns.Add(this.EN.CHARLARGO((object) "el1710"));
        dataTable1.Columns.Add(this.EN.CHARLARGO((object) "el1711"));
        dataTable1.Columns.Add(this.EN.CHARLARGO((object) "el1712"), typeof (Decimal));
        dataTable1.Columns.Add(this.EN.CHARLARGO((object) "el1713"), typeof (Decimal));
        dataTable1.Columns.Add(this.EN.CHARLARGO((object) "el1714"));
        dataTable1.Columns.Add(this.EN.CHARLARGO((object) "el1715"));
        foreach (DataRow row1 in (InternalDataCollectionBase) dataTable1.Rows)
        {
          string str = row1[this.EN.CHARLARGO((object) "el1716")].ToString();
          DataRow[] dataRows = new DataRow[0];
          // Only rows whose code matches an entry in the reference table are enriched; a row with
          // no match keeps DBNull in every added column, and only the first match is used.
          dataRows = dataTable2.Select(this.EN.CHARLARGO((object) "el1717") + str + this.EN.CHARLARGO((object) "el1718"));
          if (dataRows.Length != 0)
          {
            DataRow row2 = dataRows[0];
            this.ProcesarFila(row1, row2);
          }
        }
        return dataTable1;
      }
      catch (Exception ex)
      {
        throw new Exception(this.EN.CHARLARGO((object) "el1719"), ex);
      }
    }

    private void ProcesarFila(DataRow row, DataRow tipoCom)
    {
      try
      {
        row[this.EN.CHARLARGO((object) "el1708")] = row[this.EN.CHARLARGO((object) "el1720")];
        row[this.EN.CHARLARGO((object) "el1709")] = (object) tipoCom[this.EN.CHARLARGO((object) "el1721")].ToString();
        row[this.EN.CHARLARGO((object) "el1710")] = (object) tipoCom[this.EN.CHARLARGO((object) "el1710")].ToString();
        this.EN.AddParameter(this.EN.CHARLARGO((object) "el1722"), (object) FuncionesComunes.NNInt16(row[this.EN.CHARLARGO((object) "el1723")]));
        string str1 = FuncionesComunes.NNString(row[this.EN.CHARLARGO((object) "el1724")]).Replace(this.EN.CHARLARGO((object) "el1725"), this.EN.CHARLARGO((object) "el1726"));
        this.EN.AddParameter(this.EN.CHARLARGO((object) "el1727"), (object) str1);
        int number = this.EN.DB.GetNumber(this.EN.CHARLARGO((object) "el1728"));
        row[this.EN.CHARLARGO((object) "el1711")] = (object) number;
        decimal num1 = FuncionesComunes.NNDecimal(row[this.EN.CHARLARGO((object) "el1729")]);
        decimal num2 = FuncionesComunes.NNDecimal(row[this.EN.CHARLARGO((object) "el1730")]);
        decimal num3 = FuncionesComunes.NNDecimal(row[this.EN.CHARLARGO((object) "el1731")]);
        decimal num4 = FuncionesComunes.NNDecimal(row[this.EN.CHARLARGO((object) "el1732")]);
        decimal num5 = FuncionesComunes.NNDecimal(row[this.EN.CHARLARGO((object) "el1757")]);
        decimal num6 = FuncionesComunes.NNDecimal(row[this.EN.CHARLARGO((object) "el1734")]);
        // The difference is the total minus the sum of the parts, with the two unused components
        // passed as zero. Example: parts 100 + 0 + 20 + 0 + 5 + 21 and a total of 146 give a
        // difference of 0; a total of 150 gives 4.
        row[this.EN.CHARLARGO((object) "el1712")] = (object) this.CalcularDiferenciaMontosAfip(num1, 0M, num2, num3, num4, num5, num6, 0M);
        // Both amounts are set to a decimal zero with scale 2, that is 0.00, so they keep two
        // decimal places when shown or written out.
        row[this.EN.CHARLARGO((object) "el1707")] = (object) new Decimal(0, 0, 0, false, (byte) 2);
        row[this.EN.CHARLARGO((object) "el1713")] = (object) new Decimal(0, 0, 0, false, (byte) 2);
        this.EN.DB.AddParameter<object>(this.EN.CHARLARGO((object) "el1735"), row[this.EN.CHARLARGO((object) "el1716")], (Type) null);
        this.EN.DB.AddParameter<string>(this.EN.CHARLARGO((object) "el1736"), str1, (Type) null);
        // The number is left-padded with zeros to eight characters before the lookup, so "123" is
        // compared as "00000123"; a longer value is left as it is.
        string str2 = row[this.EN.CHARLARGO((object) "el1737")].ToString().PadLeft(8, '0');
        this.EN.DB.AddParameter<string>(this.EN.CHARLARGO((object) "el1738"), str2, (Type) null);
        string sSql = this.EN.CHARLARGO((object) "el1739");
        // The flag column is set only when the lookup returns a row; otherwise it stays DBNull,
        // not false.
        if (this.EN.Query(sSql).Rows.Count <= 0)
          return;
        row[this.EN.CHARLARGO((object) "el1714")] = (object) true;
      }
      catch (Exception ex)
      {
        throw new Exception(ex.Message);
      }
    }

    private void LlenarDtDesdeCsv(string filePath, DataTable dataTable)
    {
      try
      {
        CsvConfiguration configuration = new CsvConfiguration(CultureInfo.InvariantCulture)
        {
          Delimiter = this.EN.CHARLARGO((object) "el1619"),
          IgnoreBlankLines = true
        };
        Dictionary<string, string> columnMappings = new Dictionary<string, string>()
        {
          {
            this.EN.CHARLARGO((object) "el1741"),
            this.EN.CHARLARGO((object) "el1720")
          },
          {
            this.EN.CHARLARGO((object) "el1742"),
            this.EN.CHARLARGO((object) "el1716")
          },
          {
            this.EN.CHARLARGO((object) "el1743"),
            this.EN.CHARLARGO((object) "el1179")
          },
          {
            this.EN.CHARLARGO((object) "el1744"),
            this.EN.CHARLARGO((object) "el1177")
          },
          {
            this.EN.CHARLARGO((object) "el1745"),
            this.EN.CHARLARGO((object) "el1737")
          },
          {
            this.EN.CHARLARGO((object) "el1746"),
            this.EN.CHARLARGO((object) "el1178")
          },
          {
            this.EN.CHARLARGO((object) "el1747"),
            this.EN.CHARLARGO((object) "el1723")
          },
          {
            this.EN.CHARLARGO((object) "el1748"),
            this.EN.CHARLARGO((object) "el1724")
          },
          {
            this.EN.CHARLARGO((object) "el1749"),
            this.EN.CHARLARGO((object) "el1180")
          },
          {
            this.EN.CHARLARGO((object) "el1750"),
            this.EN.CHARLARGO((object) "el1176")
          },
          {
            this.EN.CHARLARGO((object) "el1751"),
            this.EN.CHARLARGO((object) "el1181")
          },
          {
            this.EN.CHARLARGO((object) "el1752"),
            this.EN.CHARLARGO((object) "el1729")
          },
          {
            this.EN.CHARLARGO((object) "el1753"),
            this.EN.CHARLARGO((object) "el1730")
          },
          {
            this.EN.CHARLARGO((object) "el1754"),
            this.EN.CHARLARGO((object) "el1731")
          },
          {
            this.EN.CHARLARGO((object) "el1755"),
            this.EN.CHARLARGO((object) "el1732")
          },
          {
            this.EN.CHARLARGO((object) "el1757"),
            this.EN.CHARLARGO((object) "el1757")
          },
          {
            this.EN.CHARLARGO((object) "el1758"),
            this.EN.CHARLARGO((object) "el1734")
          }
        };
        using (StreamReader reader = new StreamReader(filePath))
        {
          using (CsvReader csvReader = new CsvReader((TextReader) reader, (IReaderConfiguration) configuration))
          {
            // The first Read positions the reader on the header record and ReadHeader captures the
            // names, so the loop below only sees data rows.
            csvReader.Read();
            csvReader.ReadHeader();
            while (csvReader.Read())
            {
              DataRow row = dataTable.NewRow();
              foreach (KeyValuePair<string, string> keyValuePair in columnMappings)
              {
                string key = keyValuePair.Key;
                string str = keyValuePair.Value;
                // Each mapped header is looked up on every record; an empty field gets a typed
                // default (0 for decimals, the minimum date, or an empty string) so no mapped
                // column is left DBNull.
                if (!string.IsNullOrEmpty(csvReader.GetField(key)))
                {
                  if (dataTable.Columns[str].DataType == typeof (Decimal))
                    row[str] = (object) this.ConvertToDecimal(csvReader.GetField(key));
                  else if (dataTable.Columns[str].DataType == typeof (DateTime))
                  {
                    // The CSV date text is parsed with one fixed pattern under the invariant
                    // culture; a value in any other layout throws and aborts the whole file, since
                    // the catch below rethrows with the message only.
                    DateTime dateTime = DateTime.ParseExact(csvReader.GetField(key), this.EN.CHARLARGO((object) "el1759"), (IFormatProvider) CultureInfo.InvariantCulture);
                    // The parsed date is stored back as a formatted string, so the DateTime column
                    // relies on the DataTable converting that text again when it is assigned.
                    row[str] = (object) dateTime.ToString(this.EN.CHARLARGO((object) "el1760"));
                  }
                  else
                    row[str] = (object) csvReader.GetField(key);
                }
                else if (dataTable.Columns[str].DataType == typeof (Decimal))
                  row[str] = (object) 0M;
                else if (dataTable.Columns[str].DataType == typeof (DateTime))
                  row[str] = (object) DateTime.MinValue.ToString(this.EN.CHARLARGO((object) "el1760"));
                else
                  row[str] = (object) string.Empty;
              }
              dataTable.Rows.Add(row);
            }
          }
        }
      }
      catch (Exception ex)
      {
        throw new Exception(ex.Message);
      }
    }

    private Decimal ConvertToDecimal(string value)
    {
      // Commas become dots before parsing with the invariant culture, so "1234,56" reads as
      // 1234.56; a value that also carries a thousands separator, such as "1.234,56", ends up with
      // two dots and fails to parse.
      value = value.Replace(',', '.');
      return Decimal.Parse(value, (IFormatProvider) CultureInfo.InvariantCulture);
    }

    private DataTable CrearColumnasDtAfip()
    {
      DataTable dataTable = new DataTable();
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1720"), typeof (DateTime));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1716"));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1179"));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1177"));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1737"));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1178"));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1723"));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1724"));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1180"));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1176"));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1181"));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1729"), typeof (Decimal));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1730"), typeof (Decimal));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1731"), typeof (Decimal));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1732"), typeof (Decimal));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1757"), typeof (Decimal));
      dataTable.Columns.Add(this.EN.CHARLARGO((object) "el1734"), typeof (Decimal));
      return dataTable;
    }

    public Decimal CalcularDiferenciaMontosAfip(Decimal ingGrav, Decimal inGrIm, Decimal ingNoGrav, Decimal impExe, Decimal otrosTributos, Decimal iva, Decimal impTot, Decimal percep = 0)
    {
      // A positive result means the total exceeds the sum of its components; a negative one means
      // the components add up to more than the total.
      return impTot - (ingGrav + inGrIm + ingNoGrav + impExe + otrosTributos + iva + percep);
    }

    public DataTable FiltrarComprobantesAfip(DataTable dtComprobantes, Dictionary<string, object> filtros = null)
    {
      // Clone copies only the schema, so the result starts empty and receives copies of the rows
      // that pass every filter; with no filters every row is copied.
      DataTable table = dtComprobantes.Clone();
      foreach (DataRow row in (InternalDataCollectionBase) dtComprobantes.Rows)
      {
        // The date range applies only when both bounds are given, and both bounds are inclusive; a
        // bound value that is not a DateTime throws an invalid cast.
        if (filtros != null && filtros.ContainsKey(this.EN.CHARLARGO((object) "el1761")) && filtros.ContainsKey(this.EN.CHARLARGO((object) "el1762")))
        {
          DateTime dateTime1 = (DateTime) filtros[this.EN.CHARLARGO((object) "el1761")];
          DateTime dateTime2 = (DateTime) filtros[this.EN.CHARLARGO((object) "el1762")];
          // The cast assumes the row's date column holds a DateTime; a DBNull there throws.
          DateTime dateTime3 = (DateTime) row[this.EN.CHARLARGO((object) "el1720")];
          if (dateTime3 < dateTime1 || dateTime3 > dateTime2)
            continue;
        }
        if (filtros != null && filtros.ContainsKey(this.EN.CHARLARGO((object) "el1763")))
        {
          string str = filtros[this.EN.CHARLARGO((object) "el1763")].ToString();
          if (row[this.EN.CHARLARGO((object) "el1724")].ToString() != str)
            continue;
        }
        if (filtros != null && filtros.ContainsKey(this.EN.CHARLARGO((object) "el1716")))
        {
          string str = filtros[this.EN.CHARLARGO((object) "el1716")].ToString();
          if (row[this.EN.CHARLARGO((object) "el1716")].ToString() != str)
            continue;
        }
        table.ImportRow(row);
      }
      return table;
    }

    public DataTable CargarComprobantesAfip(
      DataTable dtComprobantesACargar,
      Dictionary<string, Dictionary<string, object>> dicPercepciones)
    {
      try
      {
        foreach (DataRow c in (InternalDataCollectionBase) dtComprobantesACargar.Rows)
        {
          // A new instance is used for every row so that lines and header values never carry over
          // from one voucher to the next.
          BEComproCon elem = new BEComproCon(this.EN);
          elem.Codigo = FuncionesComunes.NNString(c[this.EN.CHARLARGO((object) "el1709")]);
          elem.NroCtaCte = FuncionesComunes.NNInt32(c[this.EN.CHARLARGO((object) "el1711")]);
          elem.PtoVta = FuncionesComunes.NNInt16(c[this.EN.CHARLARGO((object) "el1179")]);
          elem.Numero = FuncionesComunes.NNInt32(c[this.EN.CHARLARGO((object) "el1737")]);
          elem.Letra = FuncionesComunes.NNString(c[this.EN.CHARLARGO((object) "el1710")]);
          Decimal num1 = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO((object) "el1729")]);
          Decimal num2 = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO((object) "el1707")]);
          Decimal num3 = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO((object) "el1757")]);
          Decimal num4 = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO((object) "el1712")]);
          Decimal num5 = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO((object) "el1732")]);
          Decimal num6 = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO((object) "el1731")]);
          Decimal num7 = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO((object) "el1730")]);
          // Both of these amounts are posted together as the non-taxed amount on the header and on
          // a single line.
          Decimal num8 = num6 + num7;
          elem.Cab.TITULA_ = FuncionesComunes.NNString(c[this.EN.CHARLARGO((object) "el1180")]);
          elem.Cab.OBSERV_ = FuncionesComunes.NNString(c[this.EN.CHARLARGO((object) "el1178")]);
          elem.Cab.FECHA_ = FuncionesComunes.NNDateTime(c[this.EN.CHARLARGO((object) "el1720")]);
          elem.Cab.FECVEN_ = FuncionesComunes.NNDateTime(c[this.EN.CHARLARGO((object) "el1708")]);
          elem.Cab.IVA1_ = num3;
          elem.Cab.NETO1_ = num1;
          elem.Cab.NOGRAB_ = num8;
          elem.Cab.TOTAL_ = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO((object) "el1734")]);
          this.EN.AddParameter(this.EN.CHARLARGO((object) "el1764"), (object) FuncionesComunes.NNString(c[this.EN.CHARLARGO((object) "el1181")]));
          int number = this.EN.DB.GetNumber(this.EN.CHARLARGO((object) "el1765"));
          elem.Cab.MONEDA_ = FuncionesComunes.NNInt16((object) number);
          elem.Cab.TASA_ = FuncionesComunes.NNDecimal(c[this.EN.CHARLARGO((object) "el1176")]);
          if (!this.EN.PH.Setear(this.EN.CHARLARGO((object) "el1766")))
            throw new Exception(this.EN.CHARLARGO((object) "el1767"));
          // The text parameter must hold at least two comma-separated codes; with fewer, indexing
          // [1] throws and the whole import loop stops.
          string articulo1 = this.EN.PH.TEXTO2_.Split(',')[0];
          string articulo2 = this.EN.PH.TEXTO2_.Split(',')[1];
          string articulo3 = this.EN.PH.TEXTO1_;
          string art5 = this.EN.PH.MEMO1_;
          string art4 = this.EN.PH.MEMO2_;
          // The result of this Setear call is not checked, so if it fails the rate below is
          // whatever value PH still holds from the previous setting.
          this.EN.PH.Setear(this.EN.CHARLARGO((object) "el1768"));
          Decimal num9 = this.EN.PH.NUMER1_;
          // The rate is applied to the taxed line only when the tax amount is positive; otherwise
          // that line is posted with a zero rate.
          if (num1 != 0M)
            elem.AddArt(articulo1, 1M, num1, num3 > 0M ? num9 : 0M, 0M, "", 0M, (short) 0, 0M, 0M, "");
          if (num2 != 0M)
            elem.AddArt(articulo3, 1M, num2, num9, 0M, "", 0M, (short) 0, 0M, 0M, "");
          if (num8 != 0M)
            elem.AddArt(articulo2, 1M, num8, 0M, 0M, "", 0M, (short) 0, 0M, 0M, "");
          if (num5 != 0M)
            elem.AddArt(art4, 1M, num5, 0M, 0M, "", 0M, (short) 0, 0M, 0M, "");
          // Extra lines are looked up by the voucher number as text; entries whose value is not a
          // nested dictionary, or whose amount is not positive, are skipped.
          if (dicPercepciones != null && dicPercepciones.ContainsKey(elem.Numero.ToString()))
          {
            foreach (KeyValuePair<string, object> keyValuePair in dicPercepciones[elem.Numero.ToString()])
            {
              string str1 = keyValuePair.Key;
              if (keyValuePair.Value is Dictionary<string, object> dictionary)
              {
                string str2 = dictionary.ContainsKey(this.EN.CHARLARGO((object) "el1769")) ? dictionary[this.EN.CHARLARGO((object) "el1769")].ToString() : string.Empty;
                Decimal num10 = dictionary.ContainsKey(this.EN.CHARLARGO((object) "el1770")) ? Convert.ToDecimal(dictionary[this.EN.CHARLARGO((object) "el1770")]) : 0M;
                if (num10 > 0M)
                  elem.AddArt(art5, 1M, num10, 0M, 0M, str2, 0M, (short) 0, 0M, 0M, str1);
              }
            }
          }
          string StrErr = "";
          int id = elem.Grabar(ref StrErr);
          // Each input row records its own outcome, an error text or the new id, so one voucher
          // that fails to save does not stop the others; an exception, however, ends the whole
          // loop.
          c[this.EN.CHARLARGO((object) "el1715")] = id == 0 ? this.EN.CHARLARGO((object) "el1771") + StrErr : this.EN.CHARLARGO((object) "el1219") + id.ToString();
        }
        return dtComprobantesACargar;
      }
      catch (Exception ex)
      {
        throw new Exception(ex.Message);
      }
    }

    private void AddRetDet(DataTable dt)
    {
      // Rows are imported one by one into the table returned by DtRetDet, so the source table is
      // left unchanged.
      if (dt.Rows.Count <= 0)
        return;
      foreach (DataRow row in (InternalDataCollectionBase) dt.Rows)
        this.DtRetDet(0, "", false).ImportRow(row);
    }

    private void AplicarTasa()
    {
      if (!this.EsVentas && !this.EsCompras)
        return;
      // The total is rebuilt from the components before they are scaled and rounded to 2 places,
      // while each component is rounded to 4. Example: 100 + 21 with a rate of 1.5 gives a total
      // of 181.50.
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

    private void DesAplicoTasa()
    {
      // With a zero rate it returns early and so avoids dividing by zero; AplicarTasa has no such
      // guard and would zero every amount.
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

    private void GrabarSobreFacturacion()
    {
      // The extra voucher is created only for sales, with both codes configured and a non-zero
      // deducted total.
      if (string.IsNullOrEmpty(this.CodArtSobreFac) || !this.EsVentas || string.IsNullOrEmpty(this.CodCOMSobreFac) || !(this.Cab.DEDTOT_ != 0M))
        return;
      BEComproCon BEComproCon = new BEComproCon(this.EN);
      // NoAtomico makes the extra voucher save inside the caller's transaction.
      BEComproCon.NoAtomico = true;
      BEComproCon.Codigo = this.CodCOMSobreFac;
      BEComproCon.NroCtaCte = this.NroCtaCte;
      BEComproCon.Cab.FORPAG_ = (short) 2;
      BEComproCon.Cab.FECHA_ = this.Cab.FECHA_;
      BEComproCon.Cab.OBSERV_ = this.EN.CHARLARGO((object) "el1772") + this.NroComMostrar;
      BEComproCon.Cab.CONTRA_ = this.Cab.ASIENT_;
      BEComproCon.Cab.MONEDA_ = this.Cab.MONEDA_;
      BEComproCon.Cab.TASA_ = this.Cab.TASA_;
      BEComproCon.TurnoCaja = this.TurnoCaja;
      BEComproCon.PtoVta = (short) 1;
      BEComproCon.Letra = this.EN.CHARLARGO((object) "el1693");
      BEComproCon.GetProximoNro();
      // The line amount is the deducted total reduced by the percentage. Example: 200 with 10
      // percent gives 200 × 0.9 = 180.
      BEComproCon.AddArt(this.CodArtSobreFac, 1M, this.Cab.DEDTOT_ * (1M - this.PorcenSobreFac / 100M));
      BEComproCon.Grabar();
    }

    private void HayErrorFiscal(string cod, string descri)
    {
      this.HayEvento?.Invoke(cod, descri);
    }

    public DataTable ObtenerRemitosLiq()
    {
      string sSql = this.EN.CHARLARGO((object) "el1773");
      this.EN.DB.AddParameter<int>(this.EN.CHARLARGO((object) "el1175"), this.Cab.ASIENT_, (Type) null);
      return this.EN.Query(sSql);
    }
  }
}
