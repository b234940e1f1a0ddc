/*
 * Backs a lookup control: it builds SQL from configured fragments and a typed search text, runs it
 * through the Entorno's query method, and keeps the chosen row. A caller fills the public fields
 * (select, fixed filter, order, columns, key and display column) before searching. ValidaTexto is
 * the usual entry point: it accepts the current selection or a cached text, otherwise calls
 * RetrieveData and selects a result only when exactly one row comes back. RetrieveData first tries
 * a lone term against the primary key, then falls back to matching each comma-separated term
 * against every non-virtual column. Seleccionado, PKSeleccionada and DataRowSelected all read the
 * shared Dr.
 */
using Comunes;
using Dapper;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace SylaVel
{
    public class BuscadorHelper : IBuscadorHelper
    {
        /// <summary>
        /// Shared environment whose DB parameter list and Query method every search uses;
        /// parameters are cleared before each new set is added.
        /// </summary>
        public Entorno EN;
        /// <summary>
        /// RetrieveData joins these three fragments as select, fixed filter, then its own term
        /// filter and the order.
        /// </summary>
        public string SQLSelect;
        public string SQLWhereFijo;
        public string SQLOrden;
        /// <summary>
        /// Columns searched; must be set before a non-empty search, since a foreach over a null
        /// list throws. Columns whose Namespace is "virtual" are skipped.
        /// </summary>
        public List<DataColumn> Campos_;
        public string CampoAMostrar;

        /// <summary>
        /// Matched against ColumnName to pick the key search, and used to index Dr for
        /// PKSeleccionada and the display suffix.
        /// </summary>
        public string CampoPK;

        public bool MuestraPK_;
        public long Ancho_;
        public string UseCaseABM_;

        /// <summary>
        /// Almacena las validaciones de texto exitosas para evitar repetir búsquedas a la BD
        /// </summary>
        private readonly Dictionary<string, DataRow> cache;

        public BuscadorHelper(Entorno e_)
        {
            EN = e_;
            // The cache starts empty and is filled only by ValidaTexto.
            cache = new Dictionary<string, DataRow>();
        }

        public DataTable Dt { get; set; }
        public DataRow Dr { get; set; }
        public Boolean NoAbrirBuscadorVacio { get; set; }


        public string UseCaseABM
        {
            get { return UseCaseABM_; }
        }

        public long Ancho
        {
            get { return Ancho_; }
        }

        public bool MuestraPK
        {
            get { return MuestraPK_; }
        }

        public List<DataColumn> Campos
        {
            get { return Campos_; }
        }

        /// <summary>
        /// Retorna el valor del campo ExtendedProperties.NombreColumna
        /// </summary>
        /// <param name="c"></param>
        /// <returns></returns>
        private String Nc(DataColumn c)
        {
            String r = "";

            // The key match is case-insensitive; with no such key or an empty value, ColumnName is
            // used, so the SQL column can differ from the DataTable column.
            foreach (String x in c.ExtendedProperties.Keys)
            {
                if (x.ToUpper() == "NOMBRECOLUMNA")
                {
                    r = Comunes.FuncionesComunes.NNString(c.ExtendedProperties[x]);
                    break;
                }
            }

            if (String.IsNullOrEmpty(r))
                return c.ColumnName;
            else
                return r;
        }

        public DataTable RetrieveData(String tex)
        {
            // With no fixed filter nothing is appended, so the searches below open their own WHERE;
            // a fixed filter holding "where" makes the term filter join it with AND.
            String sql = SQLSelect + " " + FuncionesComunes.IIf(String.IsNullOrEmpty(SQLWhereFijo), "", SQLWhereFijo).ToString();
            String Where = "";
            // Any text holding that phrase means list everything: it is emptied so the final else
            // runs.
            if (tex.Contains("Por Mostrar Todos"))
                tex = "";

            if (! String.IsNullOrEmpty(tex)) {
                // A single term (no comma) is first tried against the primary key alone; integer
                // keys need numeric text, string keys use an upper-case contains match.
                if (! tex.Contains(","))
                {
                    EN.DB.ClearAllParameters();
                    foreach (DataColumn c in Campos_)
                    {
                        // Si es campo virtual, no liste.
                        if (c.Namespace == "virtual")
                            continue;
                        if (c.ColumnName == CampoPK)
                        {
                            switch(c.DataType.ToString()) {
                                case "System.Int16":
                                case "System.Int32":
                                case "System.Int64":
                                    if (FuncionesComunes.IsNumeric(tex.Trim()))
                                    {
                                        EN.DB.AddParameter("P1", FuncionesComunes.Val(tex));
                                        Where = Nc(c) + "=@P1";
                                    }
                                    break;
                                case "System.String":
                                    EN.DB.AddParameter("P1", tex.Trim().ToUpper());
                                    Where = "Upper("+Nc(c)+") like '%' + @P1 + '%'";
                                    break;
                            }
                            // Stop at the key column; only one key is searched.
                            break;
                        }
                    }
                }
                if (!String.IsNullOrEmpty(Where)) {
                    String t3 = sql + " WHERE " + Where;
                    this.Dt = EN.Query(t3);
                    // The key search stands only when it yields exactly one row; zero or several
                    // rows reset Where so the broad search below runs and replaces Dt.
                    if (this.Dt.Rows.Count != 1)
                        Where = "";
                }
                if (String.IsNullOrEmpty(Where))
                {
                    EN.DB.ClearAllParameters();
                    int i = 0;
                    // Each pass takes one term off tex and adds a parenthesised group of equality
                    // tests bound to the same Pi. For "ana,12" with string Nombre and int Id:
                    // (Upper(Nombre)=@P1 OR Upper(CAST(Id as NVARCHAR(20))) = @P1) OR (... @P2
                    // ...).
                    while (!string.IsNullOrEmpty(tex))
                    {
                        String t1 = FuncionesComunes.ExtractValor(ref tex, ",");
                        i++;
                        EN.DB.AddParameter("P"+i.ToString(), FuncionesComunes.Ucase(t1));
                        Where = Where + "(";

                        foreach (DataColumn c in Campos_)
                        {
                            // Si es campo virtual, no liste.
                            if (c.Namespace == "virtual")
                                continue;
                            switch (c.DataType.ToString())
                            {
                                case "System.Int16":
                                case "System.Int32":
                                case "System.Int64":
                                    // Numeric columns are cast to text so the one string parameter
                                    // can be compared.
                                    Where = Where + "Upper(CAST(" + Nc(c) + " as NVARCHAR(20)))" + " = @" + "P" + i.ToString() + " OR ";
                                    break;
                                case "System.String":
                                    Where = Where + "Upper("+Nc(c)+")=" + "@" + "P" + i.ToString() + " OR ";
                                    break;
                            }
                        }

                        // The trailing " OR " is four characters; a term with no searchable column
                        // becomes 1=0 so its group stays valid SQL.
                        if (Where.EndsWith(" OR "))
                        {
                            Where = FuncionesComunes.Left(Where, FuncionesComunes.Len(Where) - 4);
                            Where = Where + ") OR ";
                        }
                        else
                        {
                            Where = Where + "1=0) OR ";
                        }
                    }
                    // Any "where" in the base SQL, in any case, makes the filter join with AND;
                    // the last " OR " is dropped and the closing parenthesis comes with the order.
                    if (sql.ToLower().Contains("where"))
                    {
                        Where = " AND (" + FuncionesComunes.Left(Where, FuncionesComunes.Len(Where) - 4);
                    } else {
                        Where = " WHERE (" + FuncionesComunes.Left(Where, FuncionesComunes.Len(Where) - 4);
                    }
                    sql = sql + Where + ") " + FuncionesComunes.IIf(String.IsNullOrEmpty(SQLOrden), "", SQLOrden).ToString();

                    Dt = EN.Query(sql);
                }
            } else {
                // Empty text returns the whole list in the configured order.
                sql = sql + " " + FuncionesComunes.IIf(String.IsNullOrEmpty(SQLOrden), "", SQLOrden).ToString();
                Dt = EN.Query(sql);
            }
            return Dt;
        }

        public String Seleccionado
        {
            get
            {
                if (Dr == null)
                    return "";
                else
                {
                    // With MuestraPK the key is appended, e.g. display "Ana" and key 12 give "Ana
                    // (12 )".
                    String txt = FuncionesComunes.NNString(Dr[CampoAMostrar]);
                    if (MuestraPK)
                        txt += " (" + FuncionesComunes.NNString(Dr[CampoPK]) + " )";
                    return txt;
                }
            }
        }

        public DataRow DataRowSelected
        {
            get { return Dr; }
        }

        public object PKSeleccionada
        {
            get
            {
                // Null when nothing is selected.
                if (Dr == null)
                    return null;
                else
                {
                    return Dr[CampoPK];
                }
            }
        }

        public Boolean ValidaTexto(String tex)
        {
            // Si es mismo texto anterior ok.
            if (tex == Seleccionado && ! String.IsNullOrEmpty(tex))
                return true;

            // Si el resultado de la búsqueda está cacheado por texto, retornamos true
            if (cache.ContainsKey(tex))
            {
                Dr = cache[tex];
                return true;
            }

            // Buscar
            Dt = RetrieveData(tex);
            // Only a unique match is selected and cached; zero or several rows return false and
            // leave Dr as it was, while Dt still holds the results.
            if (Dt.Rows.Count == 1)
            {
                Dr = Dt.Rows[0];

                // Add is reached only after ContainsKey was false, so the key is new.
                cache.Add(tex, Dr);
                return true;
            }
            else
                return false;
        }

        void IBuscadorHelper.Selecciona(DataRow r)
        {
            // The interface entry forwards here so both routes set the same Dr.
            Seleccionar(r);
        }

        public void Seleccionar(DataRow r)
        {
            Dr = r;
        }
    }
}
