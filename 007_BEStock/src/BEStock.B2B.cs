using System.Data;

namespace BE_Stock
{
    public partial class BEStock
    {
        /// <summary>
        /// The family links of an article (TIPO, ORIGEN, DESTINO, DESCRI, ORDEN); an empty code gives the empty table.
        /// </summary>
        public DataTable ConsultarFamiliasXArticulo(string codArt)
        {
            string Sql = "SELECT F.TIPO_ AS TIPO, F.ORIGEN_ AS ORIGEN, F.DESTINO_ AS DESTINO, COALESCE(A.DESCRI_, F.DESCRI_) AS DESCRI, F.ORDEN_ AS ORDEN" +
                         " FROM FAMILIAS_ARTICULOS F LEFT JOIN ARTICULOS A ON A.CODIGO_ = F.DESTINO_" +
                         " WHERE F.ORIGEN_ = @codArt ORDER BY F.TIPO_, F.ORDEN_";
            Context.DB.ClearAllParameters();
            Context.DB.AddParameter("@codArt", codArt ?? "");
            return Context.Query(Sql);
        }

        /// <summary>
        /// The attributes of a category and a product type (NUMERO, NOMBRE, TIPOCTRL, VALDEF).
        /// </summary>
        public DataTable ConsultarAtributos(string rubro, string tipoProducto)
        {
            string Sql = "SELECT A.NUMERO_ AS NUMERO, A.NOMBRE_ AS NOMBRE, A.TIPOCTRL_ AS TIPOCTRL, A.VALDEF_ AS VALDEF FROM ATRIBUTOS A" +
                         " WHERE A.NUMERO_ IN (SELECT ATRIBUTO_ FROM ATRIBUTOS_X_RUBRO WHERE RUBRO_ = @Rub)" +
                         " OR A.NUMERO_ IN (SELECT ATRIBUTO_ FROM ATRIBUTOS_X_TIPO_PRODUCTO WHERE TIPPRO_ = @Typ) ORDER BY A.NUMERO_";
            Context.DB.ClearAllParameters();
            Context.DB.AddParameter("@Rub", rubro);
            Context.DB.AddParameter("@Typ", tipoProducto);
            return Context.Query(Sql);
        }
    }
}
