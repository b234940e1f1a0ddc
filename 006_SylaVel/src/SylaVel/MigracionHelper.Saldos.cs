/*
 * Copies an origin Firebird base into a destination and carries the balances of a historical cut
 * into production. With merge, MigrarBasePorBloque takes the user tables both bases share, reads
 * each table's primary key in the destination, and sends each origin row as an UPDATE OR INSERT
 * matched on that key. The stock, account and bank methods read their codes through
 * CodigosDelCorte, sum the origin's movements dated before the cut, and write opening entries into
 * production. Ejecutar and Siguiente share each base's DB parameter list and clear it before use.
 * Failures come back as returned text, not exceptions.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Comunes;

namespace SylaVel
{
    /// <summary>
    /// The refresh of a copied base and the balances of the historical cut: the production base
    /// keeps the movements from the cut date on, and gets each balance that the movements before
    /// it leave as one opening entry dated at the cut, with the codes of the origin's
    /// PARA_CORTEHISTO parameter. Each step answers a text that starts with "OK! " when it ran.
    /// </summary>
    public partial class MigracionHelper
    {
        /// <summary>
        /// The trailing space separates the marker from the count or summary that follows, as in
        /// "OK! 1532".
        /// </summary>
        private const string RES_OK = "OK! ";
        /// <summary>
        /// Code of the parameter row that holds the cut's voucher, bank and article codes; it also
        /// names the row in the error texts.
        /// </summary>
        private const string PARA_CORTEHISTO = "PARA_CORTEHISTO";
        /// <summary>
        /// Voucher number written on every opening entry for stock, accounts and banks, so those
        /// entries share NROCOM_ = 'CORTE'.
        /// </summary>
        private const string NROCOM_CORTE = "CORTE";

        /// <summary>
        /// With merge, the destination keeps its structure and gets the origin's rows, each one
        /// updated or inserted by its primary key; without it, the base is copied by blocks.
        /// </summary>
        public string MigrarBasePorBloque(Entorno ENOri, Entorno ENDes, bool SinDatos, bool HaceCorte, bool esHistorico,
            DateTime FechaCorte, bool merge)
        {
            // The merge path below reads none of SinDatos, HaceCorte, esHistorico or FechaCorte;
            // only the overload without merge gets them.
            if (!merge) return MigrarBasePorBloque(ENOri, ENDes, SinDatos, HaceCorte, esHistorico, FechaCorte);
            try
            {
                // Clears any earlier cancel request; setting the flag during the run stops the
                // loop before the next table, while rows of a table already started keep going.
                ENOri.DB.CancelarHilo = false;
                ENDes.Conectar();
                // Intersect keeps only names found in both bases, in the origin's sorted order, so
                // a table present on one side only is never touched.
                List<string> tablas = TablasDe(ENOri).Intersect(TablasDe(ENDes)).ToList();
                int avance = 0, filas = 0;
                foreach (string tabla in tablas)
                {
                    if (ENOri.DB.CancelarHilo) throw new Exception("Cancelado");
                    avance++;
                    // Reports the time and table with the total and position, so the third of 40
                    // tables arrives as (text, 40, 3).
                    EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " " + tabla, tablas.Count, avance);
                    List<string> claves = ClavePrimaria(ENDes, tabla);
                    // A table with no primary key in the destination is skipped, since the
                    // MATCHING clause needs key columns.
                    if (claves.Count == 0) continue;
                    DataTable dt = ENOri.Query("SELECT * FROM " + tabla);
                    // FIRST 0 returns no rows but does return the destination's columns, which is
                    // all this query is for.
                    HashSet<string> columnasDes = new HashSet<string>(ENDes.Query("SELECT FIRST 0 * FROM " + tabla).Columns.Cast<DataColumn>().Select(c => c.ColumnName));
                    // Only columns present in both bases go into the statement, in the origin's
                    // order; a column that exists on one side only is left out.
                    List<string> cols = dt.Columns.Cast<DataColumn>().Select(c => c.ColumnName).Where(columnasDes.Contains).ToList();
                    // Built once per table and reused for every row; for columns A, B and key A it
                    // reads "UPDATE OR INSERT INTO T (A, B) VALUES (@P0, @P1) MATCHING (A)".
                    string sql = "UPDATE OR INSERT INTO " + tabla + " (" + string.Join(", ", cols) + ") VALUES (" +
                        string.Join(", ", cols.Select((c, i) => "@P" + i)) + ") MATCHING (" + string.Join(", ", claves) + ")";
                    foreach (DataRow r in dt.Rows)
                    {
                        // Clearing before each row keeps the previous row's values out of the
                        // positional parameters.
                        ENDes.DB.ClearAllParameters();
                        for (int i = 0; i < cols.Count; i++) ENDes.DB.AddParameter("@P" + i, r[cols[i]]);
                        string err = "";
                        // A failing row is reported and the loop moves on; filas counts only rows
                        // that succeeded, across all tables.
                        if (ENDes.DB.Execute(sql, true, ref err)) filas++;
                        else EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " " + tabla + ": " + err, 0, 0);
                    }
                    // Leaves the destination's parameter list empty once the table is done.
                    ENDes.DB.ClearAllParameters();
                }
                EstructuraOutput?.Invoke(FuncionesComunes.Now().ToShortTimeString() + " " + tablas.Count + " tablas, " + filas + " filas", 0, 0);
                return RES_OK + filas;
            }
            catch (Exception ex)
            {
                // Errors and the "Cancelado" stop return only the message, without the "OK! "
                // prefix; rows already written are not undone here.
                return ex.Message;
            }
        }

        /// <summary>
        /// Stock: production gets the stock movements from the cut on, and per warehouse one
        /// movement of the cut's stock voucher (MEMO1_) with what each article had before the cut.
        /// </summary>
        public string PasarSaldosStock(Entorno ENOri, Entorno ENProd, Entorno ENHis, DateTime Fecha)
        {
            try
            {
                // MEMO1_ of the cut parameter holds the stock voucher code; when it is empty the
                // method returns before touching production.
                string compro = CodigosDelCorte(ENOri).MEMO1_.Trim();
                if (compro == "") return "MEMO1_ (CodCorteStock) de " + PARA_CORTEHISTO + " está vacío";
                // Fecha.Date drops the time, so the cut is midnight of that day and movements
                // dated on the cut day stay out of the balance.
                Dictionary<string, object> cp = new Dictionary<string, object> { { "@FECHA", Fecha.Date } };
                // Quantities are summed as stored per warehouse and article for movements strictly
                // before the cut: +10 and -4 give 6. HAVING drops sums of 0, so an article that
                // nets out gets no line. The balances are read into memory before production is
                // changed.
                DataTable saldos = ENOri.Query("SELECT M.DEPOSI_ AS DEPOSI, D.ARTICU_ AS ARTICU, SUM(D.CANTID_) AS CANTID FROM DET_MOV_ARTICULOS D " +
                    "INNER JOIN MOV_ARTICULOS M ON M.NROINT_ = D.NROINT_ WHERE M.FECHA_ < @FECHA GROUP BY M.DEPOSI_, D.ARTICU_ HAVING SUM(D.CANTID_) <> 0", cp);

                // Detail lines are deleted first because they are found through their header's
                // date; once the headers are gone, that date can no longer reach them.
                Ejecutar(ENProd, "DELETE FROM DET_MOV_ARTICULOS D WHERE EXISTS (SELECT 1 FROM MOV_ARTICULOS M WHERE M.NROINT_ = D.NROINT_ AND M.FECHA_ < @FECHA)", cp);
                Ejecutar(ENProd, "DELETE FROM MOV_ARTICULOS WHERE FECHA_ < @FECHA", cp);

                int lineas = 0;
                // One header per warehouse, with the rows of that warehouse's articles as its
                // lines.
                foreach (var dep in saldos.Rows.Cast<DataRow>().GroupBy(r => FuncionesComunes.NNInt16(r["DEPOSI"])))
                {
                    // The next number is queried per header, so each insert sees the one before
                    // it: with a maximum of 500 the header gets 501.
                    int nroint = Siguiente(ENProd, "SELECT MAX(NROINT_) FROM MOV_ARTICULOS");
                    // DEPOSI_ and NRODEP_ both receive the same warehouse value.
                    Ejecutar(ENProd, "INSERT INTO MOV_ARTICULOS (NROINT_, FECHA_, COMPRO_, NROCOM_, DEPOSI_, OBSERV_, NRODEP_) VALUES (@NROINT, @FECHA, @COMPRO, @NROCOM, @DEPOSI, @OBSERV, @DEPOSI)",
                        new Dictionary<string, object> { { "@NROINT", nroint }, { "@FECHA", Fecha.Date }, { "@COMPRO", compro }, { "@NROCOM", NROCOM_CORTE },
                            { "@DEPOSI", dep.Key }, { "@OBSERV", "Saldo al " + Fecha.ToShortDateString() } });
                    foreach (DataRow r in dep)
                    {
                        // Detail numbers are likewise the current maximum plus one, queried once
                        // per line.
                        int numero = Siguiente(ENProd, "SELECT MAX(NUMERO_) FROM DET_MOV_ARTICULOS");
                        Ejecutar(ENProd, "INSERT INTO DET_MOV_ARTICULOS (NUMERO_, NROINT_, ARTICU_, CANTID_) VALUES (@NUMERO, @NROINT, @ARTICU, @CANTID)",
                            new Dictionary<string, object> { { "@NUMERO", numero }, { "@NROINT", nroint }, { "@ARTICU", r["ARTICU"] }, { "@CANTID", r["CANTID"] } });
                        lineas++;
                    }
                }
                // lineas counts detail lines written across all warehouses, not headers.
                return RES_OK + "Stock: " + lineas + " saldos de artículos al " + Fecha.ToShortDateString();
            }
            catch (Exception ex)
            {
                // Deletes and inserts already executed stay in place when a later step fails.
                return "PasarSaldosStock: " + ex.Message;
            }
        }

        /// <summary>
        /// Current accounts: per account, the balance of its vouchers before the cut (by each
        /// voucher's sign, annulled ones left out) becomes one voucher in production: the
        /// customer's or supplier's invoice code (the 4th of TEXTO1_ or TEXTO2_) with one line of
        /// the balance article (MEMO2_).
        /// </summary>
        public string PasarSaldosCtasCtes(Entorno ENOri, Entorno ENProd, Entorno ENHis, DateTime Fecha)
        {
            try
            {
                PARAMETROS par = CodigosDelCorte(ENOri);
                // TEXTO1_ and TEXTO2_ are comma lists whose fourth entry is used: "A, B, C, D"
                // gives "D". A null or empty text splits into one element and fails the check
                // below.
                string[] cli = (par.TEXTO1_ ?? "").Split(',').Select(s => s.Trim()).ToArray();
                string[] pro = (par.TEXTO2_ ?? "").Split(',').Select(s => s.Trim()).ToArray();
                string articulo = (par.MEMO2_ ?? "").Trim();
                // Checked before anything is written, so missing codes leave production untouched.
                if (cli.Length < 4 || pro.Length < 4 || articulo == "") return PARA_CORTEHISTO + ": faltan los comprobantes (TEXTO1_, TEXTO2_) o el artículo de saldo (MEMO2_)";

                // Per account, vouchers with sign '-' subtract and others add: 100 (+) and 30 (-)
                // give 70. Only vouchers that affect the balance, are not annulled and are dated
                // before the cut count. Accounts with no type get ESDEUD 0 through the LEFT JOIN.
                // Unlike stock and banks, nothing is deleted in production here.
                DataTable saldos = ENOri.Query("SELECT M.CTACTE_ AS CTACTE, MAX(CASE WHEN T.ESDEUD_ THEN 1 ELSE 0 END) AS ESDEUD, " +
                    "SUM(CASE WHEN C.SIGNO_ = '-' THEN -M.TOTAL_ ELSE M.TOTAL_ END) AS SALDO FROM MOVCONTABLES M " +
                    "INNER JOIN COMPROBANTES C ON C.CODIGO_ = M.COMPRO_ INNER JOIN CUENTAS U ON U.NUMINT_ = M.CTACTE_ " +
                    "LEFT JOIN TIPOCUENTA T ON T.NUMERO_ = U.TIPO_ " +
                    "WHERE M.FECHA_ < @FECHA AND M.FECANU_ IS NULL AND C.AFESAL_ AND C.SIGNO_ IN ('+', '-') " +
                    "GROUP BY M.CTACTE_ HAVING SUM(CASE WHEN C.SIGNO_ = '-' THEN -M.TOTAL_ ELSE M.TOTAL_ END) <> 0",
                    new Dictionary<string, object> { { "@FECHA", Fecha.Date } });

                foreach (DataRow r in saldos.Rows)
                {
                    // Each account's voucher takes the current maximum ASIENT_ plus one, which
                    // also links its detail line.
                    int asient = Siguiente(ENProd, "SELECT MAX(ASIENT_) FROM MOVCONTABLES");
                    // ESDEUD 1 selects the customer code from TEXTO1_; 0 selects the supplier code
                    // from TEXTO2_.
                    string compro = FuncionesComunes.NNInt32(r["ESDEUD"]) == 1 ? cli[3] : pro[3];
                    // The due date is set to the cut date as well, and TOTAL_ keeps the signed
                    // balance, so it can be negative.
                    Ejecutar(ENProd, "INSERT INTO MOVCONTABLES (ASIENT_, FECHA_, FECVEN_, COMPRO_, NROCOM_, CTACTE_, TOTAL_, OBSERV_) " +
                        "VALUES (@ASIENT, @FECHA, @FECHA, @COMPRO, @NROCOM, @CTACTE, @TOTAL, @OBSERV)",
                        new Dictionary<string, object> { { "@ASIENT", asient }, { "@FECHA", Fecha.Date }, { "@COMPRO", compro }, { "@NROCOM", NROCOM_CORTE },
                            { "@CTACTE", r["CTACTE"] }, { "@TOTAL", r["SALDO"] }, { "@OBSERV", "Saldo al " + Fecha.ToShortDateString() } });
                    // One line with quantity 1 and unit price equal to the balance, so the line's
                    // amount equals the voucher total: 1 × 70 = 70.
                    Ejecutar(ENProd, "INSERT INTO DETMOVCONTABLES (ASIENT_, REGLON_, CANTID_, CODART_, DESCRI_, PREUNI_) VALUES (@ASIENT, 1, 1, @CODART, @DESCRI, @PREUNI)",
                        new Dictionary<string, object> { { "@ASIENT", asient }, { "@CODART", articulo }, { "@DESCRI", "Saldo al " + Fecha.ToShortDateString() }, { "@PREUNI", r["SALDO"] } });
                }
                // The count is the number of accounts with a nonzero balance.
                return RES_OK + "Cuentas corrientes: " + saldos.Rows.Count + " saldos al " + Fecha.ToShortDateString();
            }
            catch (Exception ex)
            {
                return "PasarSaldosCtasCtes: " + ex.Message;
            }
        }

        /// <summary>
        /// Banks: production gets the bank movements from the cut on, and per bank account one
        /// movement with what the account held before the cut: the cut's bank code NUMER1_ (sign
        /// +, default 2) for a positive balance, NUMER2_ (sign -, default 3) for a negative one.
        /// </summary>
        public string PasarSaldosBancos(Entorno ENOri, Entorno ENProd, Entorno ENHis, DateTime Fecha)
        {
            try
            {
                PARAMETROS par = CodigosDelCorte(ENOri);
                // A parameter value of 0 means unset, so codes 2 and 3 are used instead.
                short codMas = par.NUMER1_ == 0 ? (short)2 : (short)par.NUMER1_;
                short codMenos = par.NUMER2_ == 0 ? (short)3 : (short)par.NUMER2_;
                Dictionary<string, object> cp = new Dictionary<string, object> { { "@FECHA", Fecha.Date } };
                // Per bank account, movements whose code has sign '-' subtract and the rest add,
                // over movements dated before the cut; zero balances are dropped.
                DataTable saldos = ENOri.Query("SELECT B.NUMERO_ AS NUMERO, SUM(CASE WHEN C.SIGNO_ = '-' THEN -B.MONTO_ ELSE B.MONTO_ END) AS SALDO " +
                    "FROM MOVBANCOS B INNER JOIN CODBANCOS C ON C.NUMERO_ = B.TIPMOV_ WHERE B.FECHA_ < @FECHA " +
                    "GROUP BY B.NUMERO_ HAVING SUM(CASE WHEN C.SIGNO_ = '-' THEN -B.MONTO_ ELSE B.MONTO_ END) <> 0", cp);

                // Bank movements have no detail table, so one delete clears production before the
                // cut.
                Ejecutar(ENProd, "DELETE FROM MOVBANCOS WHERE FECHA_ < @FECHA", cp);
                foreach (DataRow r in saldos.Rows)
                {
                    decimal saldo = FuncionesComunes.NNDecimal(r["SALDO"]);
                    // Opening rows are written with ASIENT_ 0, so their line numbers continue
                    // after the existing ASIENT_ 0 rows: 1, 2, 3 on an empty set.
                    int reglon = Siguiente(ENProd, "SELECT MAX(REGLON_) FROM MOVBANCOS WHERE ASIENT_ = 0");
                    // The amount is stored positive and the movement code carries the sign: a
                    // balance of -250 is written as code codMenos (3 by default) with amount 250.
                    Ejecutar(ENProd, "INSERT INTO MOVBANCOS (NUMERO_, FECHA_, FECVEN_, TIPMOV_, MONTO_, ASIENT_, REGLON_, OBSERV_, NROCOM_) " +
                        "VALUES (@NUMERO, @FECHA, @FECHA, @TIPMOV, @MONTO, 0, @REGLON, @OBSERV, @NROCOM)",
                        new Dictionary<string, object> { { "@NUMERO", r["NUMERO"] }, { "@FECHA", Fecha.Date }, { "@TIPMOV", saldo > 0 ? codMas : codMenos },
                            { "@MONTO", Math.Abs(saldo) }, { "@REGLON", reglon }, { "@OBSERV", "Saldo al " + Fecha.ToShortDateString() }, { "@NROCOM", NROCOM_CORTE } });
                }
                return RES_OK + "Bancos: " + saldos.Rows.Count + " saldos al " + Fecha.ToShortDateString();
            }
            catch (Exception ex)
            {
                return "PasarSaldosBancos: " + ex.Message;
            }
        }

        /// <summary>The origin's cut parameter; its codes are empty when the row is missing.</summary>
        private static PARAMETROS CodigosDelCorte(Entorno en)
        {
            // The parameter is keyed by company and code; a company number of 0 is read as company
            // 1.
            PARAMETROS par = new PARAMETROS(en) { EMPRES_ = en.Empresa.NUMERO_ == 0 ? (short)1 : en.Empresa.NUMERO_, CODIGO_ = PARA_CORTEHISTO };
            par.Validar();
            return par;
        }

        /// <summary>
        /// Clears the shared parameter list, loads cp, runs the statement and clears again before
        /// throwing, so the next call starts empty even after a failure. The thrown text is the
        /// database error, which the callers' catch blocks return with their method name in front.
        /// </summary>
        private static void Ejecutar(Entorno en, string sql, Dictionary<string, object> cp)
        {
            en.DB.ClearAllParameters();
            en.DB.ImportParameters(cp);
            string err = "";
            bool ok = en.DB.Execute(sql, true, ref err);
            en.DB.ClearAllParameters();
            if (!ok) throw new Exception(err);
        }

        /// <summary>
        /// Clears the parameter list because the MAX queries take none, then returns the maximum
        /// plus one: 41 when the column's maximum is 40.
        /// </summary>
        private static int Siguiente(Entorno en, string sqlMax)
        {
            en.DB.ClearAllParameters();
            return en.DB.GetNumber(sqlMax) + 1;
        }

        private static List<string> TablasDe(Entorno en)
        {
            // User tables only: a system flag of 0 or null leaves out system tables, and a null
            // view BLR leaves out views. TRIM removes the padding of the CHAR name column, and the
            // list is sorted by name.
            return en.Query("SELECT TRIM(RDB$RELATION_NAME) AS TABLA FROM RDB$RELATIONS WHERE COALESCE(RDB$SYSTEM_FLAG, 0) = 0 AND RDB$VIEW_BLR IS NULL ORDER BY 1")
                .Rows.Cast<DataRow>().Select(r => FuncionesComunes.NNString(r["TABLA"])).ToList();
        }

        private static List<string> ClavePrimaria(Entorno en, string tabla)
        {
            // Key columns are read from the index segments of the table's PRIMARY KEY constraint,
            // ordered by position; a table without one gives an empty list.
            return en.Query("SELECT TRIM(S.RDB$FIELD_NAME) AS CAMPO FROM RDB$RELATION_CONSTRAINTS RC INNER JOIN RDB$INDEX_SEGMENTS S ON S.RDB$INDEX_NAME = RC.RDB$INDEX_NAME " +
                "WHERE RC.RDB$CONSTRAINT_TYPE = 'PRIMARY KEY' AND RC.RDB$RELATION_NAME = @TABLA ORDER BY S.RDB$FIELD_POSITION", new Dictionary<string, object> { { "@TABLA", tabla } })
                .Rows.Cast<DataRow>().Select(r => FuncionesComunes.NNString(r["CAMPO"])).ToList();
        }
    }
}
