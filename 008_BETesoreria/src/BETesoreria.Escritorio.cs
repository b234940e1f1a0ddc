using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using SylaVel;
using Comunes;

namespace BE_Tesoreria
{
    public partial class BETesoreria
    {
        /// <summary>
        /// The balances of the cash detail of a turn: the movements of ConsultarDetalleCajas added up
        /// by currency (Moneda) and by direction (EsIngreso), one row a currency with its
        /// incomes (INGRESOS), outcomes (EGRESOS) and balance (SALDO).
        /// </summary>
        public DataTable ConsultarSaldosDetalleCajas(Dictionary<string, object> dccriterios, int SinCtaCte, long NroMov = 0, int NroCaj = 0)
        {
            DataTable detalle = ConsultarDetalleCajas(dccriterios, SinCtaCte, NroMov, NroCaj);
            DataTable saldos = new DataTable();
            saldos.Columns.Add("Moneda", typeof(int));
            saldos.Columns.Add("INGRESOS", typeof(decimal));
            saldos.Columns.Add("EGRESOS", typeof(decimal));
            saldos.Columns.Add("SALDO", typeof(decimal));
            string importe = detalle.Columns.Contains("Importe") ? "Importe" : null;
            foreach (var grupo in detalle.Rows.Cast<DataRow>().GroupBy(r => FuncionesComunes.NNInt32(r["Moneda"])))
            {
                decimal ing = 0, egr = 0;
                foreach (DataRow r in grupo)
                {
                    decimal monto = importe == null ? 1 : FuncionesComunes.NNDecimal(r[importe]);
                    if (FuncionesComunes.NNBoolean(r["EsIngreso"])) ing += monto; else egr += monto;
                }
                saldos.Rows.Add(grupo.Key, ing, egr, ing - egr);
            }
            return saldos;
        }

        /// <summary>
        /// The data of the report of a transfer between registers: the entry's lines (TRASPASO:
        /// account, name, debit or credit, amount) and the turn it leaves (TURNO). With
        /// soloEstructura the tables come back empty, for designing the report.
        /// </summary>
        public DataSet ConsultarDatosReporteTraspaso(int NumAsi, int nroTurno, bool soloEstructura)
        {
            DataSet ds = new DataSet();
            Environment.DB.ClearAllParameters();
            Environment.DB.AddParameter("ASIENT", soloEstructura ? -1 : NumAsi);
            DataTable lineas = Environment.Query("SELECT D.NUMERO_ AS ASIENTO, D.REGLON_ AS RENGLON, D.CUENTA_ AS CUENTA, P.DESCRI_ AS NOMBRE, D.TIPO_ AS TIPO, D.MONTO_ AS MONTO, D.OBSERV_ AS OBSERV, A.FECHA_ AS FECHA, A.CONCEP_ AS CONCEPTO"
                + " FROM DETASIENTOS D INNER JOIN ASIENTOS A ON A.NUMERO_ = D.NUMERO_ LEFT JOIN PLANCUENTAS P ON P.CUENTA_ = D.CUENTA_"
                + " WHERE D.NUMERO_ = " + Environment.DB.GP() + "ASIENT ORDER BY D.REGLON_");
            lineas.TableName = "TRASPASO";
            ds.Tables.Add(lineas);
            Environment.DB.ClearAllParameters();
            Environment.DB.AddParameter("NROMOV", soloEstructura ? -1 : nroTurno);
            DataTable turno = Environment.Query("SELECT M.NROMOV_ AS TURNO, M.NROCAJ_ AS CAJA, C.NOMBRE_ AS NOMBRECAJA, M.FECAPE_ AS APERTURA, M.FECCIE_ AS CIERRE, U.NOMBRE_ AS CAJERO"
                + " FROM MOVCAJAS M LEFT JOIN CAJAS C ON C.NUMERO_ = M.NROCAJ_ LEFT JOIN USUARIOS U ON U.NUMERO_ = M.USUARI_"
                + " WHERE M.NROMOV_ = " + Environment.DB.GP() + "NROMOV");
            turno.TableName = "TURNO";
            ds.Tables.Add(turno);
            return ds;
        }

        /// <summary>
        /// The bank transfers of the entry NumAsi (bank account, date, amount, number); with 0 an
        /// empty table with those columns, for entering new ones.
        /// </summary>
        public DataTable ConsultarTransferencias(int NumAsi)
        {
            Environment.DB.ClearAllParameters();
            Environment.DB.AddParameter("ASIENT", NumAsi);
            DataTable dt = Environment.Query("SELECT M.NUMERO_ AS CUENTA, B.CTABAN_ AS BANCO, M.FECHA_ AS FECHA, M.MONTO_ AS IMPORTE, M.NROCOM_ AS NUMERO, M.OBSERV_ AS OBSERV, M.REGLON_ AS RENGLON"
                + " FROM MOVBANCOS M LEFT JOIN CUEBANCOS B ON B.NUMERO_ = M.NUMERO_"
                + " WHERE M.ASIENT_ = " + Environment.DB.GP() + "ASIENT ORDER BY M.REGLON_");
            foreach (DataColumn c in dt.Columns) c.ReadOnly = false;
            return dt;
        }

        /// <summary>
        /// The cards the card terminal can charge: the enabled cards with a merchant code
        /// (NUMERO_, DESCRI_, CODIGO_, CODCOM_, NOMCOM_).
        /// </summary>
        public DataTable ConsultarTarjetasPosNet()
        {
            Environment.DB.ClearAllParameters();
            return Environment.Query("SELECT NUMERO_, DESCRI_, CODIGO_, CODCOM_, NOMCOM_ FROM TARJETAS"
                + " WHERE COALESCE(DESACT_, FALSE) = FALSE AND COALESCE(CODCOM_, '') <> '' ORDER BY ORDEN_, NUMERO_");
        }

        /// <summary>
        /// Whether the user may work with the register nroCaja: a root user always; another one
        /// when it holds the register's permission (the register's use case, "CAJA" and its number).
        /// </summary>
        public bool TienePermisoCaja(int nroCaja)
        {
            if (Environment.Usuario != null && Environment.Usuario.ESROOT_) return true;
            return Environment.UH.TienePermiso("CAJA" + nroCaja.ToString());
        }
    }
}
