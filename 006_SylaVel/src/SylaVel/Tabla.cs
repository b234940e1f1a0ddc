/*
 * Turns a DataTable subclass whose first row holds one record into SQL text, and runs that text
 * through EN.DB. Subclasses describe the columns in SetTable, which most builders call first. They
 * take a row back in SetProperty, which runs after a key is assigned or a record is read. The Get*
 * methods only return statement text, with values inlined by ObtenerValor; GetDelete is the
 * exception, since its key test binds parameters. Agregar, Modificar, ModificarAgregar and
 * Eliminar bind values as named parameters on EN.DB, execute, and can wrap the statement and a log
 * entry in one transaction. Calls on one instance share the scratch fields str and pk and the
 * result table dt, while the parameters live on EN.DB rather than on this instance.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Comunes;



namespace SylaVel
{
    public abstract partial class Tabla : DataTable
    {
        /// <summary>
        /// Context handed to the constructor; its DB member runs every query and statement here,
        /// and its GrabarLog writes the log entry.
        /// </summary>
        public Entorno EN;
        /// <summary>
        /// When Consultar gets a null target it creates a new table here. Validar passes this field
        /// itself as the target, so the first Validar creates it and later ones query into the same
        /// table.
        /// </summary>
        public DataTable dt;
        /// <summary>
        /// Per-column SQL text that ObtenerValor puts in place of a column's value. It must be
        /// assigned before GetInsert, GetUpdate or GetUpdateInsert runs, since ObtenerValor reads
        /// its Count with no null check.
        /// </summary>
        public Dictionary<string, string> FuncSQLImportacion;

        /// <summary>
        /// Run first by the insert, update, delete and Validar paths, so whatever it sets on the
        /// columns or on Rows[0] is in place before they are read.
        /// </summary>
        public abstract void SetTable();
        /// <summary>
        /// Receives Rows[0] each time a new key has been written into it, and receives the single
        /// row found by Validar.
        /// </summary>
        public abstract void SetProperty(DataRow r);

        /// <summary>
        /// When true, Agregar, Modificar, ModificarAgregar and Eliminar wrap their statement in a
        /// transaction even with no LOGS object; a non-null LOGS triggers the same wrapping.
        /// </summary>
        public Boolean ConLogs = false;

        /// <summary>
        /// Being internal, it can only be chained to by subclasses in this assembly.
        /// </summary>
        internal Tabla(Entorno ENr)
        {
            EN = ENr;
        }

        /// <summary>
        /// Builds the SELECT text, listing each column with the DosPuntos prefix. With ConFK, a
        /// column whose extended property key marks a foreign key also brings in up to three string
        /// columns of the referenced table. Each such column is aliased as the local column, Guion,
        /// then the field name, and one INNER JOIN per key is appended after FROM.
        /// </summary>
        public string GetSelect(Boolean ConFK = false)
        {
            // c gathers the join clauses, which can only follow FROM and the table name, so they
            // are kept apart from the column list s.
            string c = Cadenas.Valores.vacio.ToString();
            String s = Cadenas.Valores.Select.ToString();
            foreach(DataColumn d in Columns)
            {
                s = s + Cadenas.Valores.DosPuntos + d.ColumnName + Cadenas.Valores.ComaEspacio;
                if (ConFK)
                {
                    if (d.ExtendedProperties.Count > 0)
                    {
                        foreach (String a1 in d.ExtendedProperties.Keys)
                        {
                            // A foreach variable can't be passed by ref, so a copy goes to
                            // ExtractValor. Whatever the call leaves in key is the table name
                            // handed to Sistema.GetTabla, while a1 stays intact for the
                            // ExtendedProperties lookup in the join.
                            string key = a1;
                            if (FuncionesComunes.ExtractValor(ref key, Cadenas.Valores.Guion.ToString()) == Cadenas.Valores.ClaveForanea.ToString())
                            {
                                // A null result skips the lookup for this key, leaving only the
                                // column's own name in the list.
                                Tabla ds = Sistema.GetTabla(key, EN);
                                if (ds != null)
                                {
                                    // con counts the referenced table's string columns already
                                    // taken for this key. The join is written on the first one
                                    // (con 0) and the loop stops after the third, so with five
                                    // such columns only the first three are selected.
                                    int con = 0;

                                    foreach(DataColumn f in ds.Columns)
                                    {
                                        if (f.DataType.ToString() == Cadenas.Valores.StringDotNet.ToString())
                                        {
                                            // The referenced table must have a primary key, since
                                            // its first key column is read here and is left out of
                                            // the list.
                                            if(f.ColumnName != ds.PrimaryKey[0].ColumnName)
                                            {
                                                s = s + Cadenas.Valores.ClaveForanea +
                                                d.ColumnName + Cadenas.Valores.PuntoComa +
                                                f.ColumnName + Cadenas.Valores.Como +
                                                d.ColumnName + Cadenas.Valores.Guion +
                                                f.ColumnName + Cadenas.Valores.ComaEspacio;
                                                if (con == 0)
                                                {
                                                    // The join is aliased by the local column name, and
                                                    // its condition is built from that name and closed
                                                    // with the extended property's value.
                                                    c = c + Cadenas.Valores.InnerJoin + ds.TableName + Cadenas.Valores.As + d.ColumnName +
                                                Cadenas.Valores.On + d.ColumnName + Cadenas.Valores.PuntoId + 
                                                d.ColumnName + Cadenas.Valores.PuntoComa + d.ExtendedProperties[a1].ToString() + Cadenas.Valores.ParentesisClose;
                                                }
                                                con = con + 1;
                                                if (con > 2)
                                                {
                                                    break;
                                                }
                                            }

                                        }
                                    }

                                }
                            }
                        }
                    }
                }
            }
            // Cuts the last two characters off the column list before FROM is added.
            s = Comunes.FuncionesComunes.Left(s, Comunes.FuncionesComunes.Len(s) - 2);
            // With ConFK false, or no foreign key found, c keeps its initial value, so only the
            // table name follows FROM.
            s = s + Cadenas.Valores.From + TableName + Cadenas.Valores.Espacio + c;
            return s;
        }

        /// <summary>
        /// Returns INSERT text with every value inlined by ObtenerValor rather than bound;
        /// Columnas, when given, limits the statement to the named columns. Like Agregar, it first
        /// assigns a missing integer key, so calling it changes Rows[0] and the pk field.
        /// </summary>
        public string GetInsert(string[] Columnas = null)
        {
            SetTable();
            str = "";
            string txt3 = "";
            str = Cadenas.Valores.InsertInto.ToString() + TableName + Cadenas.Valores.ParentesisOpen;
            // pk is the shared field, and resetting it stops a key made by an earlier call from
            // being copied into this record's columns.
            pk = 0;
            foreach (DataColumn c in this.Columns)
            {
                if (Columnas != null)
                {
                    if (!Columnas.Contains(c.ColumnName))
                    {
                        continue;
                    }
                }

                // A column rejected by TieneValor appears in neither the column list nor the
                // values list, which keeps the two in step.
                if (TieneValor(c))
                {
                    // Needs a primary key and at least one row: PrimaryKey[0] and Rows[0] throw on
                    // an empty key or an empty table. Only the first key column can get a
                    // generated value.
                    if (c == PrimaryKey[0])
                    {
                        if ((c.DataType == Type.GetType(Cadenas.Tipos.Int) || c.DataType == Type.GetType(Cadenas.Tipos.Int32)))
                        {
                            // A nonzero key is kept as given; only a value that NNInt32 reads as 0
                            // is replaced.
                            if (Comunes.FuncionesComunes.NNInt32(Rows[0][c.ColumnName]) == 0)
                            {
                                // A Generador extended property names the generator to draw from
                                // with step 1, and only then is pk set. Otherwise EN.DB.Proximo
                                // supplies the value and pk stays 0, so the copy below does not
                                // run.
                                if (c.ExtendedProperties.ContainsKey(Cadenas.Valores.Generador.ToString()))
                                {
                                    pk = EN.DB.Gen_ID(c.ExtendedProperties[Cadenas.Valores.Generador.ToString()].ToString(), 1);

                                    Rows[0][c.ColumnName] = pk;
                                }
                                else
                                {
                                    Rows[0][c.ColumnName] = EN.DB.Proximo(TableName, c.ColumnName);
                                }

                                this.SetProperty(Rows[0]);
                            }
                        }

                    }

                    // After a generated key, each later column tagged with ClaveModificar plus
                    // this table's name, whose value NNInt32 reads as 0, takes that key. Columns
                    // that come before the key column in Columns are never filled, because pk is
                    // still 0 when they are visited. For example, with the key generated as 57, a
                    // later tagged column holding 0 becomes 57 before it is written.
                    if (pk != 0)
                    {
                        if (c.ExtendedProperties.ContainsKey(Cadenas.Valores.ClaveModificar + TableName))
                        {
                            if (FuncionesComunes.NNInt32(this.Valor(c)) == 0)
                            {
                                Rows[0][c.ColumnName] = pk;
                            }
                        }
                    }
                    str = str + c.ColumnName + Cadenas.Valores.ComaEspacio;
                    // The value is read after any key assignment above, so the statement carries
                    // the new key.
                    txt3 = txt3 + ObtenerValor(Rows[0][c.ColumnName], c) + Cadenas.Valores.ComaEspacio;
                }
            }
            // Both lists lose their last two characters before the closing parenthesis and VALUES
            // are added.
            str = Comunes.FuncionesComunes.Left(str, Comunes.FuncionesComunes.Len(str) - 2);
            txt3 = Comunes.FuncionesComunes.Left(txt3, FuncionesComunes.Len(txt3) - 2);
            str = str + Cadenas.Valores.ParentesisClose + Cadenas.Valores.Values + txt3 + Cadenas.Valores.ParentesisClose;
            return str;


        }

        /// <summary>
        /// Returns UPDATE text with inline values for each column that passes Columnas and
        /// TieneValor. An empty sWhere becomes an equality test on every primary-key column, using
        /// the values in Rows[0], whether or not Columnas lists those columns.
        /// </summary>
        public string GetUpdate(string sWhere = "", string[] Columnas = null)
        {
            this.SetTable();

            str = "";
            str = Cadenas.Valores.UpdateComilla.ToString() + TableName + Cadenas.Valores.Set;
            // The text carries no placeholders; this only empties the parameter list held by
            // EN.DB.
            EN.DB.ClearAllParameters();
            foreach (DataColumn c in this.Columns)
            {
                if (Columnas != null)
                {
                    if (!Columnas.Contains(c.ColumnName))
                    {
                        continue;
                    }
                }

                if (TieneValor(c))
                {


                    string value = this.ObtenerValor(Rows[0][c.ColumnName], c);

                    // MaxLength -1 is DataColumn's default for no limit, and 0 is treated the same
                    // way. With a limit, longer text is cut before formatting: MaxLength 5 turns
                    // "abcdefgh" into "abcde".
                    if (c.MaxLength != -1 && c.MaxLength != 0)
                    {
                        string raw = Comunes.FuncionesComunes.NNString(Rows[0][c.ColumnName]);
                        if (raw.Length > c.MaxLength)
                        {
                            // The shortened value reaches ObtenerValor as a string, and an import
                            // override for the column, if any, still takes precedence.
                            value = this.ObtenerValor(raw.Substring(0, c.MaxLength), c);
                        }
                    }
                    str = str + c.ColumnName + Cadenas.Valores.Igual + value + Cadenas.Valores.ComaEspacio;
                }
            }
            str = Comunes.FuncionesComunes.Left(str, Comunes.FuncionesComunes.Len(str) - 2);

            // A caller's sWhere is used verbatim, with no check on its content.
            if (String.IsNullOrEmpty(sWhere))
            {
                foreach (DataColumn c in this.PrimaryKey)
                {
                    sWhere = sWhere + c.ColumnName + Cadenas.Valores.Igual + ObtenerValor(Rows[0][c.ColumnName], c) + Cadenas.Valores.And;
                }
                sWhere = Comunes.FuncionesComunes.Left(sWhere, Comunes.FuncionesComunes.Len(sWhere) - 4);
            }

            str = str + Cadenas.Valores.Where + sWhere;

            return str;
        }

        /// <summary>
        /// Returns DELETE text. When sWhere is empty, it tests each key column against an @-named
        /// parameter and binds that parameter on EN.DB, so the text needs those bindings in place
        /// when it runs.
        /// </summary>
        public string GetDelete(string sWhere = "")
        {
            this.SetTable();
            str = "";
            str = Cadenas.Valores.DeleteFrom + TableName;
            // A given sWhere leaves EN.DB's parameters untouched, so any placeholders it uses must
            // be bound by the caller.
            if (String.IsNullOrEmpty(sWhere))
            {
                EN.DB.ClearAllParameters();
                foreach (DataColumn c in this.PrimaryKey)
                {
                    sWhere = sWhere + c.ColumnName + Cadenas.Valores.Igual + Cadenas.Valores.Arroba + c.ColumnName + Cadenas.Valores.And;
                    EN.DB.AddParameter(Cadenas.Valores.Arroba + c.ColumnName, Rows[0][c.ColumnName]);
                }
                sWhere = Comunes.FuncionesComunes.Left(sWhere, Comunes.FuncionesComunes.Len(sWhere) - 4);
            }

            str = str + Cadenas.Valores.Where + sWhere;

            return str;
        }

        /// <summary>
        /// Returns the upsert text: the UpdateOrInsert header, then columns and inline values as in
        /// GetInsert, then the primary-key column list after Or. Unlike GetInsert, it assigns no
        /// keys.
        /// </summary>
        public string GetUpdateInsert(string[] Columnas = null)
        {
            SetTable();
            str = "";
            string txt3 = "";
            string txt4 = "";

            str = Cadenas.Valores.UpdateOrInsert.ToString() + TableName + Cadenas.Valores.ParentesisOpen;
            pk = 0;
            // The key list comes from PrimaryKey alone, so key columns are named after Or even
            // when Columnas leaves them out of the value list.
            foreach (DataColumn c in this.PrimaryKey)
            {
                txt4 = txt4 + c.ColumnName + Cadenas.Valores.ComaEspacio;
            }




            foreach (DataColumn c in this.Columns)
            {
                if (Columnas != null)
                {
                    if (!Columnas.Contains(c.ColumnName))
                    {
                        continue;
                    }
                }


                if (this.TieneValor(c))
                {
                    str = str + c.ColumnName + Cadenas.Valores.ComaEspacio;
                    txt3 = txt3 + ObtenerValor(Rows[0][c.ColumnName], c) + Cadenas.Valores.ComaEspacio;
                }
            }
            str = Comunes.FuncionesComunes.Left(str, Comunes.FuncionesComunes.Len(str) - 2);
            txt3 = Comunes.FuncionesComunes.Left(txt3, Comunes.FuncionesComunes.Len(txt3) - 2);
            txt4 = Comunes.FuncionesComunes.Left(txt4, Comunes.FuncionesComunes.Len(txt4) - 2);
            str = str + Cadenas.Valores.ParentesisClose + Cadenas.Valores.Values + txt3 + Cadenas.Valores.ParentesisClose;
            // Closes with ParentesisClose, where ModificarAgregar closes the same form with
            // PuntoComa.
            str = str + Cadenas.Valores.Or + txt4 + Cadenas.Valores.ParentesisClose;
            return str;
        }

        /// <summary>
        /// Copies only each column's name, type and MaxLength into a new table of the same name
        /// with no rows; keys, extended properties and nullability are not carried over. The local
        /// dt hides the field of the same name.
        /// </summary>
        public DataTable ObtenerEstructura()
        {
            DataTable dt = new DataTable();
            dt.TableName = TableName;
            foreach (DataColumn c in Columns)
            {
                dt.Columns.Add(c.ColumnName, c.DataType);
                dt.Columns[c.ColumnName].MaxLength = c.MaxLength;
            }
            return dt;

        }

        /// <summary>
        /// Maps every extended-property key containing ClaveForanea, with ClaveModificar removed,
        /// to that property's value as text, across all columns.
        /// </summary>
        public Dictionary<string, string> ObtenerRelacionesFK()
        {
            Dictionary<string, string> d = new Dictionary<string, string>();
            foreach (DataColumn c in Columns)
            {
                foreach (string key in Columns[c.ColumnName].ExtendedProperties.Keys)
                {
                    if (key.Contains(Cadenas.Valores.ClaveForanea))
                    {
                        string kk = key.ToString().Replace(Cadenas.Valores.ClaveModificar, "");
                        // When a key repeats, the column met later in Columns order decides the
                        // value kept.
                        string vv = FuncionesComunes.NNString(Columns[c.ColumnName].ExtendedProperties[key]);
                        // Two columns may point at the same table under one key: it is listed once.
                        d[kk] = vv;
                    }
                }
            }

            return d;
        }

        /// <summary>
        /// Runs the same lookup on one column and returns its first matching key. A missing column
        /// or no match gives a default pair whose Key and Value are both null.
        /// </summary>
        public KeyValuePair<string, string> ObtenerRelacionesFK(string nomCampo)
        {

            if (Columns.Contains(nomCampo))
            {

                foreach (string key in Columns[nomCampo].ExtendedProperties.Keys)
                {
                    if (key.Contains(Cadenas.Valores.ClaveForanea))
                    {
                        string kk = key.ToString().Replace(Cadenas.Valores.ClaveModificar, "");
                        string vv = FuncionesComunes.NNString(Columns[nomCampo].ExtendedProperties[key]);
                        KeyValuePair<string, string> d = new KeyValuePair<string, string>(kk, vv);
                        return d;
                    }
                }
            }
            return new KeyValuePair<string, string>();

        }


        /// <summary>
        /// These overloads use NoParar false, no foreign-key columns and no ordering; strErr is a
        /// local, so any error text is discarded.
        /// </summary>
        public void Consultar(DataTable dtr, string sWhere)
        {
            String strErr = "";
            Boolean ConForaneas = false;
            Consultar(dtr, sWhere, false, ref strErr, ConForaneas, "");
        }

        public void Consultar(DataTable dtr)
        {
            String strErr = "";
            Boolean ConForaneas = false;
            Consultar(dtr, "", false, ref strErr, ConForaneas, "");
        }

        /// <summary>
        /// Passes a null target, so the whole table, with no filter, lands in the dt field.
        /// </summary>
        public void Consultar()
        {
            DataTable dtr = null;
            String strErr = "";
            Boolean ConForaneas = false;
            Consultar(dtr, "", false, ref strErr, ConForaneas, "");
        }


        /// <summary>
        /// Appends Where and OrderBy only when their text is non-empty, then runs the query through
        /// EN.DB. With dtr null, a new table is put into dt on each call. Either way, the target's
        /// TableName is set after the query, replacing any name it had.
        /// </summary>
        public void Consultar(DataTable dtr, string sWhere, Boolean NoParar, ref string strErr, Boolean ConForaneas, string sOrderBy)
        {
            string sSQL = GetSelect(ConForaneas);

            if (!String.IsNullOrEmpty(sWhere))
            {
                sSQL = sSQL + Cadenas.Valores.Where + sWhere;
            }

            if (!String.IsNullOrEmpty(sOrderBy))
            {
                sSQL = sSQL + Cadenas.Valores.OrderBy + sOrderBy;
            }
            if (dtr == null)
            {
                dt = new DataTable();
                this.EN.DB.Query(sSQL, dt, NoParar, ref strErr);
                dt.TableName = TableName;
            }
            else
            {
                this.EN.DB.Query(sSQL, dtr, NoParar, ref strErr);
                dtr.TableName = TableName;
            }



        }

        /// <summary>
        /// Counts rows matching this record's key. The key values are read through CallByName from
        /// members named after each key column plus the ExtendedPropertiesTracking suffix, not from
        /// Rows[0], and are bound without a ClearAllParameters call first.
        /// </summary>
        public Boolean YaExiste()
        {

            string sWhere = "";
            foreach (DataColumn pk in PrimaryKey)
            {
                sWhere = sWhere + pk.ColumnName + Cadenas.Valores.Igual + Cadenas.Valores.Arroba + pk.ColumnName + Cadenas.Valores.And;
                EN.DB.AddParameter(Cadenas.Valores.Arroba + pk.ColumnName, Comunes.FuncionesComunes.CallByName(this, pk.ColumnName + Cadenas.Valores.ExtendedPropertiesTracking));
            }
            sWhere = Comunes.FuncionesComunes.Mid(sWhere, 1, Comunes.FuncionesComunes.Len(sWhere) - 4);

            // True for any count above zero, so duplicate keys also report true.
            return this.EN.DB.GetNumber(Cadenas.Valores.SelectCount + TableName + Cadenas.Valores.Where + sWhere) > 0;
        }

        /// <summary>
        /// Returns what EN.DB.Proximo gives for the first Int or Int32 primary-key column. It
        /// returns 0 when there is none, as for a table keyed only by a string.
        /// </summary>
        public int GetProximo()
        {
            string col = "";
            foreach (DataColumn c in this.PrimaryKey)
            {
                if (c.DataType == Type.GetType(Cadenas.Tipos.Int) || c.DataType == Type.GetType(Cadenas.Tipos.Int32))
                {
                    col = c.ColumnName;
                    break;
                }
            }
            if (string.IsNullOrEmpty(col))
            {
                return 0;
            }

            return this.EN.DB.Proximo(TableName, col);
        }

        /// <summary>
        /// Decides whether a column goes into a statement. An empty or null string, a DateTime read
        /// as default, or a TimeSpan read as zero counts as no value. Such a column is kept only
        /// when it allows DBNull, and is then written as NULL; otherwise it is left out. Every
        /// other value, numeric 0 included, is always kept.
        /// </summary>
        public Boolean TieneValor(DataColumn c)
        {
            if (c.DataType == Type.GetType(Cadenas.Tipos.String))
            {
                if (string.IsNullOrEmpty(Comunes.FuncionesComunes.NNString(Rows[0][c.ColumnName])))
                {
                    return c.AllowDBNull;
                }
            }
            if (c.DataType == Type.GetType(Cadenas.Tipos.DateTime))
            {
                if (Comunes.FuncionesComunes.NNDateTime(Rows[0][c.ColumnName]) == default(DateTime))
                {
                    return c.AllowDBNull;
                }
            }
            if (c.DataType == Type.GetType(Cadenas.Tipos.TimeSpan))
            {
                if (Comunes.FuncionesComunes.NNTimeSpan(Rows[0][c.ColumnName]) == default(TimeSpan))
                {
                    return c.AllowDBNull;
                }
            }
            return true;
        }

        /// <summary>
        /// Gives the value bound for a column, turning the same empty cases as TieneValor into
        /// DBNull.Value; any other Rows[0] value is returned as is.
        /// </summary>
        public Object Valor(DataColumn c)
        {
            if (c.DataType == Type.GetType(Cadenas.Tipos.String))
            {
                if (string.IsNullOrEmpty(Comunes.FuncionesComunes.NNString(Rows[0][c.ColumnName])))
                {
                    return DBNull.Value;
                }
            }
            if (c.DataType == Type.GetType(Cadenas.Tipos.DateTime))
            {
                if (Comunes.FuncionesComunes.NNDateTime(Rows[0][c.ColumnName]) == default(DateTime))
                {
                    return DBNull.Value;
                }
            }
            if (c.DataType == Type.GetType(Cadenas.Tipos.TimeSpan))
            {
                if (Comunes.FuncionesComunes.NNTimeSpan(Rows[0][c.ColumnName]) == default(TimeSpan))
                {
                    return DBNull.Value;
                }
            }
            return Rows[0][c.ColumnName];
        }

        /// <summary>
        /// Scratch state for the builders. str holds the statement in progress, val the parameter
        /// list of ModificarAgregar, and pk a generated key; Agregar declares a local ret that
        /// hides this field.
        /// </summary>
        private string str;
        private string val;
        private Boolean ret;
        private int pk;

        /// <summary>
        /// Looks the record up by the key values in Rows[0]. When exactly one row comes back, it
        /// loads that row through SetProperty and returns true; no row or several rows give false.
        /// Parameters are added without clearing EN.DB's list first.
        /// </summary>
        public Boolean Validar()
        {
            SetTable();
            string sWhere = "";
            foreach (DataColumn pk in PrimaryKey)
            {
                // Each column in the condition gets the DosPuntos prefix, matching GetSelect's
                // column list.
                sWhere = sWhere + Cadenas.Valores.DosPuntos + pk.ColumnName + Cadenas.Valores.Igual + Cadenas.Valores.Arroba + pk.ColumnName + Cadenas.Valores.And;
                EN.DB.AddParameter(Cadenas.Valores.Arroba + pk.ColumnName, Rows[0][pk.ColumnName]);
            }
            sWhere = Comunes.FuncionesComunes.Mid(sWhere, 1, Comunes.FuncionesComunes.Len(sWhere) - 4);

            // The dt field is passed here: a null dt makes Consultar create a fresh table in it,
            // which is then read below.
            Consultar(dt, sWhere);
            if (dt.Rows.Count == 1)
            {
                SetProperty(dt.Rows[0]);
                return true;
            }
            else
            {
                return false;
            }
            
        }

        /// <summary>
        /// The shorter overloads pass no log, and where strErr is not a parameter they discard the
        /// error text.
        /// </summary>
        public Boolean Agregar(Boolean NoParar, ref string strErr)
        {
            return Agregar(NoParar, ref strErr, null);
        }
        public Boolean Agregar(Boolean NoParar)
        {
            String strErr = "";
            return Agregar(NoParar, ref strErr, null);
        }
        public Boolean Agregar()
        {
            String strErr = "";
            return Agregar(false, ref strErr, null);
        }
        /// <summary>
        /// Inserts Rows[0] with bound parameters, after the same key assignment as GetInsert. Every
        /// column passing TieneValor is named, given an @-parameter and bound to Valor(c). A failed
        /// Execute becomes an exception, so every failure reaches the catch, which returns false
        /// with strErr filled.
        /// </summary>
        public Boolean Agregar(Boolean NoParar, ref string strErr, LOGS log)
        {
            string sSQL = "";
            Boolean ret = false;
            try
            {

                EN.DB.ClearAllParameters();
                SetTable();


                str = Cadenas.Valores.InsertInto.ToString() + TableName + Cadenas.Valores.ParentesisOpen;

                // pkTemp is local, so a key generated here never reaches the shared pk field used
                // by GetInsert and ModificarAgregar.
                int pkTemp = 0;
                String colPKTemp = "";
                foreach (DataColumn c in Columns)
                {

                    if (this.TieneValor(c))
                    {
                        str = str + c.ColumnName + Cadenas.Valores.ComaEspacio;
                        sSQL = sSQL + Cadenas.Valores.Arroba + c.ColumnName + Cadenas.Valores.ComaEspacio;

                        if (c == PrimaryKey[0])
                        { 
                            if ((c.DataType == Type.GetType(Cadenas.Tipos.Int) || c.DataType == Type.GetType(Cadenas.Tipos.Int32)))
                            {
                                if (Comunes.FuncionesComunes.NNInt32(Rows[0][c.ColumnName]) == 0)
                                {
                                    if (c.ExtendedProperties.ContainsKey(Cadenas.Valores.Generador.ToString()))
                                    {
                                        pkTemp = EN.DB.Gen_ID(c.ExtendedProperties[Cadenas.Valores.Generador.ToString()].ToString(), 1);
                                        colPKTemp = c.ColumnName;
                                        Rows[0][c.ColumnName] = pkTemp;
                                    }
                                    else
                                    {
                                        Rows[0][c.ColumnName] = EN.DB.Proximo(TableName, c.ColumnName);
                                    }

                                    this.SetProperty(Rows[0]);
                                }
                            }
                        }

                        if (pkTemp != 0)
                        {
                            if (c.ExtendedProperties.ContainsKey(Cadenas.Valores.ClaveModificar + TableName))
                            {
                                if (FuncionesComunes.NNInt32(this.Valor(c)) == 0)
                                {
                                    Rows[0][c.ColumnName] = pkTemp;
                                }
                            }
                        }

                        // Bound after the key assignment above, so a newly made key or a copied
                        // parent key goes into the parameter.
                        EN.DB.AddParameter(Cadenas.Valores.Arroba + c.ColumnName, Valor(c));

                    }

                }
                str = Comunes.FuncionesComunes.Left(str, FuncionesComunes.Len(str) - 2);
                sSQL = Comunes.FuncionesComunes.Left(sSQL, FuncionesComunes.Len(sSQL) - 2);
                str = str + Cadenas.Valores.ParentesisClose + Cadenas.Valores.Values + sSQL + Cadenas.Valores.PuntoComa;

                // A transaction opens when ConLogs is set or a log is given. The log entry is
                // written inside it, so if GrabarLog throws, the catch rolls back the insert too.
                if (ConLogs || log != null)
                {
                    EN.DB.InicioTransaccion();
                }

                if (!EN.DB.Execute(str, true, ref strErr))
                {
                    throw new Exception(strErr);
                }
                
                if (log != null)
                {
                    // The entry is built from the LOGS fields CASOUS_, OBSERV_, PKNUME_ and
                    // PKTEXT_; with ConLogs alone, the transaction opens but no entry is written
                    // here.
                    EN.GrabarLog(log.CASOUS_, log.OBSERV_, log.PKNUME_, log.PKTEXT_);
                }

                if (ConLogs || log != null)
                {
                    EN.DB.FinTransaccion();
                }

                return true;


            }
            catch (Exception ex)
            {
                // An exception whose Source equals Cadenas.Valores.Error is rethrown at once,
                // before the rollback, the WriteLog call and the false return below.
                if (ex.Source == Cadenas.Valores.Error)
                {
                    throw ex;
                }

                // Rolled back under the same condition that opened the transaction.
                if (ConLogs || log != null)
                {
                    EN.DB.RollbackTransaccion();
                }

                Comunes.FuncionesComunes.WriteLog(ex, Cadenas.Valores.ErrorAgregar + TableName);
                // An error text already set by Execute is kept; otherwise the stack text from
                // ObtenerStackExcepcion is used.
                if (String.IsNullOrEmpty(strErr))
                {
                    strErr = Comunes.FuncionesComunes.ObtenerStackExcepcion(ex);
                }
                return false;
            }
        }

        public Boolean Modificar(string sWhere, ref string strErr)
        {
            return Modificar(sWhere, ref strErr, null);
        }
        public Boolean Modificar(string sWhere)
        {
            String strErr = "";
            return Modificar(sWhere, ref strErr, null);
        }
        public Boolean Modificar()
        {
            String strErr = "";
            return Modificar("", ref strErr, null);

        }
        public Boolean Modificar(string sWhere, ref string strErr, LOGS log)
        {
            try
            {
                SetTable();



                str = Cadenas.Valores.UpdateComilla.ToString() + TableName + Cadenas.Valores.Set;
                EN.DB.ClearAllParameters();
                foreach (DataColumn c in Columns)
                {
                    if (TieneValor(c))
                    {
                        str = str + c.ColumnName + Cadenas.Valores.Igual + Cadenas.Valores.Arroba + c.ColumnName + Cadenas.Valores.ComaEspacio;
                        EN.DB.AddParameter(Cadenas.Valores.Arroba + c.ColumnName, Valor(c));
                    }
                }


                str = Comunes.FuncionesComunes.Left(str, Comunes.FuncionesComunes.Len(str) - 2);

                if (string.IsNullOrEmpty(sWhere))
                {
                    // Key columns also appear in SET, so the row's key is written back with its
                    // own value.
                    foreach (DataColumn c in PrimaryKey)
                    {
                        sWhere = sWhere + c.ColumnName + Cadenas.Valores.Igual + Cadenas.Valores.Arroba + c.ColumnName + Cadenas.Valores.And;
                    }
                    sWhere = Comunes.FuncionesComunes.Left(sWhere, Comunes.FuncionesComunes.Len(sWhere) - 4);
                }

                str = str + Cadenas.Valores.Where + sWhere;

                if (ConLogs || log != null)
                {
                    EN.DB.InicioTransaccion();
                }

                if (!EN.DB.Execute(str, true, ref strErr))
                {
                    throw new Exception(strErr);
                }

                if (log != null)
                {
                    EN.GrabarLog(log.CASOUS_, log.OBSERV_, log.PKNUME_, log.PKTEXT_);
                }

                if (ConLogs || log != null)
                {
                    EN.DB.FinTransaccion();
                }

                return true;
            }
            catch (Exception ex)
            {
                if (ex.Source == Cadenas.Valores.Error)
                {
                    throw ex;
                }

                if (ConLogs || log != null)
                {
                    EN.DB.RollbackTransaccion();
                }
                Comunes.FuncionesComunes.WriteLog(ex, Cadenas.Valores.ErrorModificar + TableName);
                if (String.IsNullOrEmpty(strErr))
                {
                    strErr = ex.Message;
                }
                return false;
            }


        }

        /// <summary>
        /// These overloads forward with no log; the two without strErr discard the error text.
        /// </summary>
        public Boolean ModificarAgregar(Boolean NoParar, ref string strErr)
        {
            return ModificarAgregar(NoParar, ref strErr, null);
        }
        public Boolean ModificarAgregar(Boolean NoParar)
        {
            String strErr = "";
            return ModificarAgregar(NoParar, ref strErr, null);
        }
        public Boolean ModificarAgregar()
        {
            String strErr = "";
            return ModificarAgregar(false, ref strErr, null);
        }


        /// <summary>
        /// Runs the upsert form with bound parameters: columns and @-names as in Agregar, then the
        /// key list after Or. Transaction and error handling follow Modificar. A generated key goes
        /// into the shared pk field, reset at the start, and is copied into later tagged columns as
        /// in GetInsert.
        /// </summary>
        public Boolean ModificarAgregar(Boolean NoParar, ref string strErr, LOGS log)
        {
            str = "";
            val = "";
            ret = false;
            string sUpdate = "";

            try
            {
                EN.DB.ClearAllParameters();
                SetTable();

                str = Cadenas.Valores.UpdateOrInsert.ToString() + TableName + Cadenas.Valores.ParentesisOpen;
                pk = 0;
                foreach (DataColumn c_ in PrimaryKey)
                {
                    sUpdate = sUpdate + c_.ColumnName + Cadenas.Valores.ComaEspacio;
                }
                foreach (DataColumn c in Columns)
                {
                    if (TieneValor(c))
                    {
                        str = str + c.ColumnName + Cadenas.Valores.ComaEspacio;
                        val = val + Cadenas.Valores.Arroba + c.ColumnName + Cadenas.Valores.ComaEspacio;

                        // Only the first key column, and only when it is Int or Int32, enters this
                        // branch; SetProperty runs whenever it does, even if no new key was made.
                        if (c == PrimaryKey[0] && (c.DataType == Type.GetType(Cadenas.Tipos.Int) || c.DataType == Type.GetType(Cadenas.Tipos.Int32)))
                        {
                            
                            if (!string.IsNullOrEmpty(Comunes.FuncionesComunes.NNString(Rows[0][c.ColumnName])))
                            {
                                if (c.ExtendedProperties.ContainsKey(Cadenas.Valores.Generador.ToString()))
                                {
                                    pk = EN.DB.Gen_ID(c.ExtendedProperties[Cadenas.Valores.Generador.ToString()].ToString(), 1);
                                    Rows[0][c.ColumnName] = pk;
                                }
                            }
                            else
                            {
                                Rows[0][c.ColumnName] = EN.DB.Proximo(TableName, c.ColumnName);
                            }

                            this.SetProperty(Rows[0]);
                            
                        }

                        if (pk != 0)
                        {
                            if (c.ExtendedProperties.ContainsKey(Cadenas.Valores.ClaveModificar + TableName))
                            {
                                if (FuncionesComunes.NNInt32(this.Valor(c)) == 0)
                                {
                                    Rows[0][c.ColumnName] = pk;
                                }
                            }
                        }


                        // Bound after any key change, as in Agregar.
                        EN.DB.AddParameter(Cadenas.Valores.Arroba + c.ColumnName, Valor(c));
                    }

                }
                str = Comunes.FuncionesComunes.Left(str, FuncionesComunes.Len(str) - 2);
                val = FuncionesComunes.Left(val, FuncionesComunes.Len(val) - 2);
                sUpdate = Comunes.FuncionesComunes.Left(sUpdate, Comunes.FuncionesComunes.Len(sUpdate) - 2);
                str = str + Cadenas.Valores.ParentesisClose + Cadenas.Valores.Values + val + Cadenas.Valores.ParentesisClose;
                // Ends with PuntoComa, where GetUpdateInsert ends the same form with
                // ParentesisClose.
                str = str + Cadenas.Valores.Or + sUpdate + Cadenas.Valores.PuntoComa;

                if (ConLogs || log != null)
                {
                    EN.DB.InicioTransaccion();
                }
                if (!EN.DB.Execute(str, true, ref strErr))
                {
                    throw new Exception(strErr);
                }

                if (log != null)
                {
                    EN.GrabarLog(log.CASOUS_, log.OBSERV_, log.PKNUME_, log.PKTEXT_);
                }

                if (ConLogs || log != null)
                {
                    EN.DB.FinTransaccion();
                }


                return true;


            }
            catch (Exception ex)
            {
                if (ex.Source == Cadenas.Valores.Error)
                {
                    throw ex;
                }

                if (ConLogs || log != null)
                {
                    EN.DB.RollbackTransaccion();
                }
                Comunes.FuncionesComunes.WriteLog(ex, Cadenas.Valores.ErrorModificarAgregar + TableName);
                if (String.IsNullOrEmpty(strErr))
                {
                    strErr = ex.Message;
                }
                return false;
            }
        }

        /// <summary>
        /// These overloads forward with no log; those without strErr discard the error text.
        /// </summary>
        public Boolean Eliminar(string sWhere, Boolean NoParar, ref string strErr)
        {
            return Eliminar(sWhere, NoParar, ref strErr, null);
        }
        public Boolean Eliminar(string sWhere, Boolean NoParar)
        {
            String strErr = "";
            return Eliminar(sWhere, NoParar, ref strErr, null);
        }
        public Boolean Eliminar(string sWhere)
        {
            String strErr = "";
            return Eliminar(sWhere, false, ref strErr, null);

        }
        public Boolean Eliminar()
        {
            String strErr = "";
            return Eliminar("", false, ref strErr, null);

        }
        /// <summary>
        /// Deletes by sWhere or, when it is empty, by every key column bound from Rows[0]. With a
        /// given sWhere the parameter list is not cleared, so its placeholders must already be
        /// bound. Transaction, log and error handling follow Modificar.
        /// </summary>
        public Boolean Eliminar(string sWhere, Boolean NoParar, ref string strErr, LOGS log)
        {
            try
            {
                SetTable();
                str = Cadenas.Valores.DeleteFrom + TableName;
                if (string.IsNullOrEmpty(sWhere))
                {
                    EN.DB.ClearAllParameters();
                    foreach (DataColumn c in PrimaryKey)
                    {
                        sWhere = sWhere + c.ColumnName + Cadenas.Valores.Igual + Cadenas.Valores.Arroba + c.ColumnName + Cadenas.Valores.And;
                        EN.DB.AddParameter(Cadenas.Valores.Arroba + c.ColumnName, Rows[0][c.ColumnName]);
                    }
                    sWhere = Comunes.FuncionesComunes.Left(sWhere, Comunes.FuncionesComunes.Len(sWhere) - 4);
                }

                str = str + Cadenas.Valores.Where + sWhere;

                if (ConLogs || log != null)
                {
                    EN.DB.InicioTransaccion();
                }

                if (!EN.DB.Execute(str, true, ref strErr))
                {
                    throw new Exception(strErr);
                }
                if (log != null)
                {
                    EN.GrabarLog(log.CASOUS_, log.OBSERV_, log.PKNUME_, log.PKTEXT_);
                }

                if (ConLogs || log != null)
                {
                    EN.DB.FinTransaccion();
                }


                return true;


            }
            catch (Exception ex)
            {
                if (ex.Source == Cadenas.Valores.Error)
                {
                    throw ex;
                }
                if (ConLogs || log != null)
                {
                    EN.DB.RollbackTransaccion();
                }
                Comunes.FuncionesComunes.WriteLog(ex, Cadenas.Valores.ErrorEliminar + TableName);
                if (String.IsNullOrEmpty(strErr))
                {
                    strErr = ex.Message;
                }
                return false;
            }

        }

        /// <summary>
        /// Builds the inline value for a column. A column with an entry in FuncSQLImportacion gets
        /// that text with every ArrobaBarra removed and its last character dropped, so ten
        /// characters left after the removal become nine. Any other column is formatted from its
        /// value and type by SQLValor. An entry that is empty after the removal makes Remove throw
        /// ArgumentOutOfRangeException.
        /// </summary>
        private string ObtenerValor(Object valor, DataColumn column)
        {
            if (FuncSQLImportacion.Count > 0 && FuncSQLImportacion.ContainsKey(column.ColumnName))
            {
                String sRet = FuncSQLImportacion[column.ColumnName].Replace(Cadenas.Valores.ArrobaBarra, "");
                sRet = sRet.Remove(sRet.Length - 1);

                return sRet;
            }
            else
            {
                return FuncionesComunes.SQLValor(valor, column.DataType);
            }
                
            
        }



    }



}
