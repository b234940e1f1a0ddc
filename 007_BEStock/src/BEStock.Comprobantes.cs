using System;
using System.Data;
using Comunes;
using SylaVel;

namespace BE_Stock
{
    /// <summary>
    /// Members of BEStock that the vouchers of 002 (BEComproCon, BEComproNoCon, BEComproStock, BE_ROWA, BE_NEO) call.
    /// </summary>
    public partial class BEStock
    {
        /// <summary>
        /// Percentage off of the offer that SetOferta found for Art (0 when none applies).
        /// </summary>
        public decimal PorcenOferta { get; private set; }

        /// <summary>
        /// Looks for an offer (OFERTA with its DETOFERTA line) of Art valid at the date. When one
        /// applies, its suffix is added to Art.DESCRI_; a purchase takes the offer's replacement
        /// cost, a sale keeps its percentage for GetPrecio.
        /// </summary>
        public bool SetOferta(DateTime fecha, bool esCompras)
        {
            PorcenOferta = 0;
            Context.DB.ClearAllParameters();
            Context.DB.AddParameter("@CODART", Art.CODIGO_);
            Context.DB.AddParameter("@FECHA", fecha);
            DataTable dt = Context.Query("SELECT FIRST 1 O.SUFIJO_, D.PORCEN_, D.COSREP_ FROM OFERTA O JOIN DETOFERTA D ON D.NUMOFE_ = O.NUMERO_" +
                                         " WHERE D.CODART_ = @CODART AND O.DESDE_ <= @FECHA AND O.HASTA_ >= @FECHA ORDER BY O.NUMERO_ DESC");
            if (dt == null || dt.Rows.Count == 0) return false;
            DataRow r = dt.Rows[0];
            string sufijo = FuncionesComunes.NNString(r["SUFIJO_"]).Trim();
            if (sufijo.Length > 0) Art.DESCRI_ = (FuncionesComunes.NNString(Art.DESCRI_).Trim() + " " + sufijo).Trim();
            if (esCompras)
            {
                if (FuncionesComunes.NNDecimal(r["COSREP_"]) != 0) Art.COSREP_ = FuncionesComunes.NNDecimal(r["COSREP_"]);
            }
            else
            {
                PorcenOferta = FuncionesComunes.NNDecimal(r["PORCEN_"]);
            }
            return true;
        }

        /// <summary>
        /// Price of Art (or of codArt) in the price list: the row of PRECIOS_X_LISTAPRE in force
        /// today, by the list's factor, converted by tasa (article currency to voucher currency).
        /// dto takes the row's bonus and recargo the list's factor over 1 as a percentage; the
        /// offer of SetOferta applies to Art when aplicaOferta.
        /// </summary>
        public decimal GetPrecio(int lista, decimal tasa, ref decimal dto, ref decimal recargo, string codArt = null, bool aplicaOferta = true)
        {
            string codigo = string.IsNullOrEmpty(codArt) ? Art.CODIGO_ : codArt;
            Context.DB.ClearAllParameters();
            Context.DB.AddParameter("@LISTA", lista);
            Context.DB.AddParameter("@CODART", codigo);
            DataTable dt = Context.Query("SELECT FIRST 1 P.PRECIO_, P.BONIFI_, COALESCE(L.FACTOR_, 1) AS FACTOR FROM PRECIOS_X_LISTAPRE P LEFT JOIN LISTAPRECIOS L ON L.NUMERO_ = P.LISTA_" +
                                         " WHERE P.LISTA_ = @LISTA AND P.CODART_ = @CODART AND P.FECVIG_ <= CURRENT_TIMESTAMP ORDER BY P.FECVIG_ DESC");
            if (dt == null || dt.Rows.Count == 0) return 0;
            decimal factor = FuncionesComunes.NNDecimal(dt.Rows[0]["FACTOR"]);
            if (factor == 0) factor = 1;
            decimal precio = FuncionesComunes.NNDecimal(dt.Rows[0]["PRECIO_"]) * factor;
            dto = FuncionesComunes.NNDecimal(dt.Rows[0]["BONIFI_"]);
            recargo = Math.Round((factor - 1) * 100, 4);
            if (tasa != 0) precio *= tasa;
            if (aplicaOferta && string.IsNullOrEmpty(codArt) && PorcenOferta != 0) precio *= 1 - PorcenOferta / 100;
            return Math.Round(precio, 6);
        }

        /// <summary>
        /// The rule of VALORES_ADICIONALES that fits the line best (each criterion empty or equal,
        /// lowest PRIORI_ first) gives an additional value: PORCEN_ percent of the price plus
        /// VALCAN_. With INTEGR_ it goes into the price; otherwise into the line's VALADI column.
        /// </summary>
        public void AgregarValoresAdicionales(DataRow row, ref decimal precio, int subrub, int modelo, string codart, int lista, int tippro, int cliente, int catego, int zona, int vended)
        {
            Context.DB.ClearAllParameters();
            Context.DB.AddParameter("@SUBRUB", subrub);
            Context.DB.AddParameter("@MODELO", modelo);
            Context.DB.AddParameter("@CODART", codart ?? string.Empty);
            Context.DB.AddParameter("@LISPRE", lista);
            Context.DB.AddParameter("@TIPPRO", tippro);
            Context.DB.AddParameter("@CLIENT", cliente);
            Context.DB.AddParameter("@CATEGO", catego);
            Context.DB.AddParameter("@ZONA", zona);
            Context.DB.AddParameter("@VENDED", vended);
            DataTable dt = Context.Query("SELECT FIRST 1 PORCEN_, VALCAN_, INTEGR_ FROM VALORES_ADICIONALES" +
                " WHERE COALESCE(SUBRUB_, 0) IN (0, @SUBRUB) AND COALESCE(MODELO_, 0) IN (0, @MODELO) AND COALESCE(CODART_, '') IN ('', @CODART)" +
                " AND COALESCE(LISPRE_, 0) IN (0, @LISPRE) AND COALESCE(TIPPRO_, 0) IN (0, @TIPPRO) AND COALESCE(CLIENT_, 0) IN (0, @CLIENT)" +
                " AND COALESCE(CATEGO_, 0) IN (0, @CATEGO) AND COALESCE(ZONA_, 0) IN (0, @ZONA) AND COALESCE(VENDED_, 0) IN (0, @VENDED)" +
                " ORDER BY COALESCE(PRIORI_, 0), NUMINT_");
            if (dt == null || dt.Rows.Count == 0) return;
            DataRow r = dt.Rows[0];
            decimal valor = Math.Round(precio * FuncionesComunes.NNDecimal(r["PORCEN_"]) / 100 + FuncionesComunes.NNDecimal(r["VALCAN_"]), 6);
            if (FuncionesComunes.NNInt16(r["INTEGR_"]) != 0) precio += valor;
            else if (row != null && row.Table.Columns.Contains("VALADI")) row["VALADI"] = valor;
        }

        /// <summary>
        /// Assigns the prepared quantity of an order line (DETMOVNOCONART) to the lots of its
        /// article, oldest expiry first, each up to its available stock (MOVSERIALESNOCON).
        /// </summary>
        public void AsociarLotesFIFO(int idNoCon, decimal cantidad)
        {
            Context.DB.ClearAllParameters();
            Context.DB.AddParameter("@NOCONT", idNoCon);
            Context.DB.Execute("DELETE FROM MOVSERIALESNOCON WHERE NOCONT_ = @NOCONT");
            if (cantidad <= 0) return;
            Context.DB.ClearAllParameters();
            Context.DB.AddParameter("@NOCONT", idNoCon);
            DataTable lotes = Context.Query("SELECT S.NUMINT_ FROM SERIALES S JOIN DETMOVNOCONART D ON D.CODART_ = S.CODART_" +
                                            " WHERE D.NUMINT_ = @NOCONT AND S.ESLOTE_ = TRUE ORDER BY S.FECVEN_, S.NUMINT_");
            decimal resto = cantidad;
            foreach (DataRow lote in lotes.Rows)
            {
                int numSer = FuncionesComunes.NNInt32(lote["NUMINT_"]);
                decimal disponible = ObtenerStkDisPorIDSerial(numSer);
                if (disponible <= 0) continue;
                decimal toma = Math.Min(disponible, resto);
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("@NOCONT", idNoCon);
                Context.DB.AddParameter("@NROSER", numSer);
                Context.DB.AddParameter("@CANTID", toma);
                Context.DB.Execute("INSERT INTO MOVSERIALESNOCON (NOCONT_, NROSER_, CANTID_) VALUES (@NOCONT, @NROSER, @CANTID)");
                resto -= toma;
                if (resto <= 0) break;
            }
        }

        /// <summary>
        /// After its lines were prepared, the order passes to its final state when every line is
        /// in one (CambiarEstadoPedido); mov is read again.
        /// </summary>
        public bool VerificaSiPasaAYaPreparado(ref MOVNOCONTABLES mov, ref DETMOVNOCONART det)
        {
            bool ok = CambiarEstadoPedido(mov.NUMINT_);
            mov.Validar();
            return ok;
        }
    }
}
