using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Comunes;

namespace SylaVel
{
    /// <summary>
    /// DDL pieces built from the schema collections of the connection (GetSchema: PrimaryKeys,
    /// ForeignKeyColumns, UniqueKeys, IndexColumns), as the copy and migration tools use them.
    /// </summary>
    public partial class Entorno
    {
        private static IEnumerable<DataRow> Filas(DataSet ds, string coleccion, string tabla)
        {
            if (ds == null || !ds.Tables.Contains(coleccion)) return Enumerable.Empty<DataRow>();
            DataTable dt = ds.Tables[coleccion];
            return dt.Rows.Cast<DataRow>()
                .Where(r => string.Equals(FuncionesComunes.NNString(r["TABLE_NAME"]).Trim(), tabla.Trim(), StringComparison.OrdinalIgnoreCase))
                .OrderBy(r => dt.Columns.Contains("ORDINAL_POSITION") ? FuncionesComunes.NNInt32(r["ORDINAL_POSITION"]) : 0);
        }

        private static string Lista(IEnumerable<DataRow> filas, string columna)
        {
            return string.Join(", ", filas.Select(r => FuncionesComunes.NNString(r[columna]).Trim()));
        }

        /// <summary>The key columns of the table ("A, B"); nombre gets the constraint's name.</summary>
        public string MakePK(DataSet ds, string tabla, ref string nombre)
        {
            var filas = Filas(ds, "PrimaryKeys", tabla).ToList();
            if (filas.Count == 0) return "";
            nombre = FuncionesComunes.NNString(filas[0]["PK_NAME"]).Trim();
            return Lista(filas, "COLUMN_NAME");
        }

        /// <summary>"(A) REFERENCES T (B)" for the foreign key of that name.</summary>
        public string MakeFK(DataSet ds, string tabla, string nombre)
        {
            var filas = Filas(ds, "ForeignKeyColumns", tabla)
                .Where(r => FuncionesComunes.NNString(r["CONSTRAINT_NAME"]).Trim() == (nombre ?? "").Trim()).ToList();
            if (filas.Count == 0) return "";
            return "(" + Lista(filas, "COLUMN_NAME") + ") REFERENCES " + FuncionesComunes.NNString(filas[0]["REFERENCED_TABLE_NAME"]).Trim()
                + " (" + Lista(filas, "REFERENCED_COLUMN_NAME") + ")";
        }

        /// <summary>The columns of the unique key of that name, or of the first one when the name is empty.</summary>
        public string MakeUK(DataSet ds, string tabla, ref string nombre)
        {
            string n = nombre;
            var filas = Filas(ds, "UniqueKeys", tabla).ToList();
            if (string.IsNullOrEmpty(n) && filas.Count > 0) n = FuncionesComunes.NNString(filas[0]["UK_NAME"]).Trim();
            filas = filas.Where(r => FuncionesComunes.NNString(r["UK_NAME"]).Trim() == n).ToList();
            if (filas.Count == 0) return "";
            nombre = n;
            return Lista(filas, "COLUMN_NAME");
        }

        /// <summary>The columns of the index of that name, or of the first one when the name is empty.</summary>
        public string MakeIDX(DataSet ds, string tabla, ref string nombre)
        {
            string n = nombre;
            var filas = Filas(ds, "IndexColumns", tabla).ToList();
            if (string.IsNullOrEmpty(n) && filas.Count > 0) n = FuncionesComunes.NNString(filas[0]["INDEX_NAME"]).Trim();
            filas = filas.Where(r => FuncionesComunes.NNString(r["INDEX_NAME"]).Trim() == n).ToList();
            if (filas.Count == 0) return "";
            nombre = n;
            return Lista(filas, "COLUMN_NAME");
        }

        /// <summary>
        /// The Firebird type of a column described by its type name, its size and its scale
        /// (and, for numbers, its precision).
        /// </summary>
        public string TypeDDL(string tipo, string tamanio, string precision, string escala)
        {
            string t = (tipo ?? "").Trim().ToUpperInvariant();
            int n = FuncionesComunes.NNInt32(tamanio);
            int p = FuncionesComunes.NNInt32(precision);
            int e = FuncionesComunes.NNInt32(escala);
            switch (t)
            {
                case "CHAR":
                case "VARCHAR":
                case "VARYING":
                case "TEXT":
                case "STRING":
                    return (t == "CHAR" ? "CHAR(" : "VARCHAR(") + Math.Max(n, 1) + ")";
                case "SMALLINT":
                case "INT16":
                    return "SMALLINT";
                case "INTEGER":
                case "INT":
                case "INT32":
                    return e != 0 ? "NUMERIC(" + (p == 0 ? 9 : p) + "," + Math.Abs(e) + ")" : "INTEGER";
                case "BIGINT":
                case "INT64":
                    return e != 0 ? "NUMERIC(" + (p == 0 ? 18 : p) + "," + Math.Abs(e) + ")" : "BIGINT";
                case "NUMERIC":
                case "DECIMAL":
                    return t + "(" + (p == 0 ? 18 : p) + "," + Math.Abs(e) + ")";
                case "FLOAT":
                    return "FLOAT";
                case "DOUBLE":
                case "DOUBLE PRECISION":
                    return "DOUBLE PRECISION";
                case "DATE":
                    return "DATE";
                case "TIME":
                    return "TIME";
                case "TIMESTAMP":
                case "DATETIME":
                    return "TIMESTAMP";
                case "BOOLEAN":
                    return "BOOLEAN";
                case "BLOB":
                case "BINARY":
                case "VARBINARY":
                    return "BLOB SUB_TYPE 0";
                case "BLOB SUB_TYPE 1":
                case "CLOB":
                    return "BLOB SUB_TYPE 1";
                default:
                    return t;
            }
        }
    }
}
