using System;
using System.Collections.Generic;

namespace BE_Comprobantes
{
    public enum JoinType
    {
        Inner,
        Left,
        Right
    }

    /// <summary>
    /// Kinds of voucher lines and of cash concepts that the print and payment queries of BEComproCon.Detalle filter by.
    /// </summary>
    public enum ComprobantesTipo
    {
        Contable,
        Gasto,
        EfectivoEmitido,
        EfectivoRecibido,
        TarjetaDebito
    }

    /// <summary>
    /// Whether a payment-detail query reads the lines of a saved entry (ToArray) or the ones offered for a new voucher.
    /// </summary>
    public enum ToStringArrayOrNot
    {
        Not,
        ToArray
    }

    /// <summary>
    /// Builds a SELECT statement clause by clause; the result converts to its SQL text.
    /// </summary>
    public sealed class SqlWrapper
    {
        private readonly string select;
        private string from = string.Empty;
        private readonly List<string> joins = new List<string>();
        private readonly List<string> where = new List<string>();
        private string orderBy = string.Empty;

        private SqlWrapper(string campos) { select = campos; }

        public static SqlWrapper SELECT(string campos) { return new SqlWrapper(campos); }

        public SqlWrapper FROM(string tabla) { from = tabla; return this; }

        public SqlWrapper JOIN(JoinType tipo, string union)
        {
            joins.Add((tipo == JoinType.Left ? "LEFT JOIN " : tipo == JoinType.Right ? "RIGHT JOIN " : "JOIN ") + union);
            return this;
        }

        public SqlWrapper WHERE(string condicion) { where.Add(condicion); return this; }

        public SqlWrapper AND(Func<Condicion, string> condicion) { where.Add(condicion(new Condicion())); return this; }

        public SqlWrapper ORDER_BY(string campos) { orderBy = campos; return this; }

        public override string ToString()
        {
            return "SELECT " + select +
                   (from.Length > 0 ? " FROM " + from : string.Empty) +
                   (joins.Count > 0 ? " " + string.Join(" ", joins) : string.Empty) +
                   (where.Count > 0 ? " WHERE " + string.Join(" AND ", where) : string.Empty) +
                   (orderBy.Length > 0 ? " ORDER BY " + orderBy : string.Empty);
        }

        public static implicit operator string(SqlWrapper consulta) { return consulta.ToString(); }

        public sealed class Condicion
        {
            public string Like(string campo, object valor) { return campo + " LIKE '" + Convert.ToString(valor).Replace("'", "''") + "'"; }

            public string NotLike(string campo, object valor) { return campo + " NOT LIKE '" + Convert.ToString(valor).Replace("'", "''") + "'"; }
        }
    }
}
