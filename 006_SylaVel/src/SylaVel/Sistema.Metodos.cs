/*
 * Sistema wraps one Entorno and turns most of its work into SQL text or lookup descriptors for the
 * forms. The text is mostly assembled from fixed pieces returned by a.ai accessors and run through
 * EN.Query or EN.DB. The main groups are generic table and count queries, preset BuscadorHelper
 * descriptors (select text, fixed filter, typed columns with relative widths and captions, key and
 * display column, width), report data sets with their layout types, and transactional saves for
 * talonarios, permissions, offers, transports and routes. Parameters are queued on EN.DB just
 * before the query that reads them, so adding a parameter and running its query must stay
 * together. HayErrorEnReglas fills the shared lReglas and mNiveles fields from the rule parameter
 * record.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Comunes;
using Dapper;
using SqlKata.Compilers;
using SqlKata;

namespace SylaVel
{
    public partial class Sistema
    {
        /// <summary>
        /// The Entorno behind every query, parameter and transaction here. It is set only by the
        /// constructor, so each Sistema is bound to one environment for its lifetime.
        /// </summary>
        public Entorno EN;
        /// <summary>
        /// Rules parsed by HayErrorEnReglas from the rule record. The list is null until the first
        /// call, then cleared and refilled on every later call.
        /// </summary>
        public List<TRegla> lReglas;
        /// <summary>
        /// Rule chains grouped by level and rebuilt by HayErrorEnReglas. Index 0 holds rules whose
        /// origin is no rule's destination. Each later index holds the rules that continue from the
        /// destinations of the level before it.
        /// </summary>
        public List<TRegla>[] mNiveles;
        /// <summary>
        /// SqlKata compiler for the Firebird dialect. ConsultarBultos uses it to turn its query
        /// builder into SQL text plus named bindings.
        /// </summary>
        public FirebirdCompiler compiler = new FirebirdCompiler();
        /// <summary>
        /// Stores valEN without checking it. Every instance method dereferences EN, so a null here
        /// fails only on the first call that uses it.
        /// </summary>
        public Sistema(Entorno valEN)
        {
            EN = valEN;
        }

        /// <summary>
        /// Overload that builds the table object with a null Entorno passed to its constructor.
        /// </summary>
        public static Tabla GetTabla(string tn)
        {
            return GetTabla(tn, null);
        }
        public static Tabla GetTabla(string tn, Entorno ENr)
        {
            try
            {
                // Type.GetType with a bare name searches only the calling assembly and the core
                // library. The first try therefore accepts an already qualified name. The second
                // prefixes the SylaVel namespace and throws if still unresolved, e.g. "CLIENTES"
                // becomes "SylaVel.CLIENTES".
                Type t = Type.GetType(tn) ?? Type.GetType("SylaVel." + tn, true);
                // The type needs a constructor taking an Entorno and must derive from Tabla. An
                // unresolved type, a missing constructor or a failed cast all land in the catch,
                // and the caller gets null instead of an exception.
                return (Tabla)Activator.CreateInstance(t, ENr);
            }
            catch (Exception ex)
            {
                return null;
            }
        }


        /// <summary>
        /// Overload that passes a null Entorno to the DataTable subclass constructor.
        /// </summary>
        public static DataTable GetDataTableTabla(string tn)
        {
            return GetDataTableTabla(tn, null);
        }
        public static DataTable GetDataTableTabla(string tn, Entorno ENr)
        {
            try
            {
                // Unlike GetTabla there is no namespace fallback: tn must resolve exactly as
                // given. Otherwise throwOnError raises, the catch runs and the method returns
                // null.
                Type t = Type.GetType(tn, true);
                return (DataTable)Activator.CreateInstance(t, ENr);
            }
            catch (Exception ex)
            {
                return null;
            }
        }

        /// <summary>
        /// Builds one query text from fixed pieces, the column list (all columns by default), the
        /// table name and optional filter and order parts, then runs it through EN.Query. Any
        /// exception, from building or running, yields null.
        /// </summary>
        public DataTable GetTablaDatos(string sTabla, string sWhere = "", string sOrder = "", string Campos = "*")
        {
            try
            {
                // Campos and sTabla are concatenated exactly as given, so callers must pass the
                // column list and table name in their final form.
                string strsql = a.ai.뀧뀡() + Campos + a.ai.뀧뀠() + sTabla;
                // IIf returns object, so NNString turns the chosen piece back into text. The
                // filter piece and sWhere are added only when sWhere is non-empty; otherwise the
                // fixed empty piece is appended.
                strsql += FuncionesComunes.NNString(FuncionesComunes.IIf(!string.IsNullOrEmpty(sWhere), a.ai.뀧뀊() + sWhere, a.ai.끣()));
                // The order part follows the filter part, so the text keeps that order whichever
                // of the two is present.
                strsql += FuncionesComunes.NNString(FuncionesComunes.IIf(!string.IsNullOrEmpty(sOrder), a.ai.뀧뀇() + sOrder, a.ai.끣()));
                return EN.Query(strsql);
            }
            catch (Exception ex)
            {
                return null;
            }
        }

        /// <summary>
        /// Recognises four table names, each with its own fixed query. Any other name returns null
        /// without touching the database.
        /// </summary>
        public DataTable GetTablas(string sTabla, string sWhere = "")
        {
            string strsql;
            if (sTabla == a.ai.뀧뀹())
            {
                // This table's query takes no filter, so sWhere is ignored for it.
                strsql = a.ai.뀧뀗();
                return EN.Query(strsql);
            }
            if (sTabla == a.ai.뀧뀅())
            {
                strsql = a.ai.뀧뀮();
                // The optional filter is spliced between the query start and its fixed tail. The
                // tail appended next closes the text whether or not a filter was given.
                if (!string.IsNullOrEmpty(sWhere)) strsql += a.ai.뀧뀈() + sWhere;
                strsql += a.ai.뀧뀍();
                return EN.Query(strsql);
            }
            if (sTabla == a.ai.뀧뀢())
            {
                strsql = a.ai.뀧끝();
                // Same start, optional filter and fixed tail pattern, with this table's own
                // pieces.
                if (!string.IsNullOrEmpty(sWhere)) strsql += a.ai.뀧꿻() + sWhere;
                strsql += a.ai.뀧끳();
                return EN.Query(strsql);
            }
            if (sTabla == a.ai.뀧끲())
            {
                // Fourth recognised name: the optional filter is appended and no tail follows.
                strsql = a.ai.뀧끟();
                if (!string.IsNullOrEmpty(sWhere)) strsql += a.ai.뀧뀑() + sWhere;
                return EN.Query(strsql);
            }

            return null;
        }
        /// <summary>
        /// Counts through EN.GetNumber on a text of a fixed prefix, the table name and, only when
        /// sWhere is non-empty, a filter piece followed by sWhere.
        /// </summary>
        public int GetCountTabla(string sTabla, string sWhere = "")
        {
            string strsql = a.ai.뀧끭() + sTabla +
                FuncionesComunes.NNString(FuncionesComunes.IIf(!string.IsNullOrEmpty(sWhere), a.ai.뀧뀈() + sWhere, a.ai.끣()));
            return EN.GetNumber(strsql);
        }



        /// <summary>
        /// Runs a stored query kept in a parameter record. The filtros entry under a fixed key
        /// names the record, EN.PH.Setear loads it, and its MEMO1_ holds the query text. The result
        /// becomes the only table of a new DataSet.
        /// </summary>
        public DataSet GetDataCUBO(Dictionary<string, object> filtros)
        {
            DataSet ds = new DataSet(){ DataSetName = a.ai.뀧뀛() };
            // The dictionary indexer throws KeyNotFoundException when filtros lacks that key. A
            // record that does not load returns null instead of an empty set.
            if (EN.PH.Setear(FuncionesComunes.NNString(filtros[a.ai.뀻끔()])))
            {
                // A fixed placeholder in the stored text is replaced with another fixed piece
                // before the text is run.
                string strsql = EN.PH.MEMO1_.Replace(a.ai.뀧꿺(), a.ai.뀧뀳());
                // Only two recognised keys become EN.DB parameters, each under its own parameter
                // name. All other keys in filtros, including the record key, are ignored here.
                foreach (string fil in filtros.Keys)
                {
                    if (fil == a.ai.끮꿹())
                        EN.DB.AddParameter(a.ai.뀧끇(), filtros[fil]);
                    else if (fil == a.ai.끮뀻())
                        EN.DB.AddParameter(a.ai.뀧끡(), filtros[fil]);
                }

                DataTable dt = EN.Query(strsql);
                // The result table is named after the loaded record's DESCRI_.
                dt.TableName = EN.PH.DESCRI_;
                ds.Tables.Add(dt);
                return ds;
            }
            else
                return null;
        }

        /// <summary>
        /// Same stored-query lookup as GetDataCUBO, but run through Dapper directly on
        /// EN.DB.connection. The rows come back as a list of dynamic objects instead of a DataSet.
        /// </summary>
        public List<object> GetDataCUBO2(Dictionary<string, object> filtros)
        {
            List<object> Resultado = new List<object>();
            if (EN.PH.Setear(FuncionesComunes.NNString(filtros[a.ai.뀻끔()])))
            {
                string strsql = EN.PH.MEMO1_.Replace(a.ai.뀧꿺(), a.ai.뀧뀳());
                // Parameters go into a Dapper DynamicParameters object rather than onto EN.DB, so
                // this call leaves nothing queued on EN.DB for later queries.
                DynamicParameters parametros = new DynamicParameters();
                foreach (string fil in filtros.Keys)
                {
                    if (fil == a.ai.끮꿹())
                        parametros.Add(a.ai.뀧끇(), filtros[fil]);
                    else if (fil == a.ai.끮뀻())
                        parametros.Add(a.ai.뀧끡(), filtros[fil]);
                }
                // SqlMapper.Query without a type argument yields dynamic rows; ToList materialises
                // them before the method returns.
                Resultado = SqlMapper.Query(EN.DB.connection, strsql, parametros).ToList();
                return Resultado;
            }
            else
                return null;
        }

        /// <summary>
        /// Returns a preset lookup descriptor for each recognised table name. Each preset sets the
        /// key field, the typed display columns with relative widths and captions, the select text,
        /// any fixed filter, the overall width and the display column. Filtros refine the fixed
        /// filter differently per branch. Names with no preset fall through to
        /// GetBuscadorHelperXTabla at the end.
        /// </summary>
        public BuscadorHelper GetBuscadorHelper(string sTabla, Dictionary<string, object> Filtros = null)
        {
            if (sTabla == a.ai.뀧뀀())
            {
                BuscadorHelper Ayuda = new BuscadorHelper(EN)
                {
                    CampoPK = a.ai.끘(),
                    Campos_ = new List<DataColumn>(),
                };
                // Each DataColumn is typed through Type.GetType of a fixed type name. The
                // ExtendedProperties entry under the width key is a relative share: 20 here and 80
                // for the next column.
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧뀐(), Type.GetType(a.ai.뀧끕())));
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 20);
                Ayuda.Campos_[0].Caption = a.ai.뀧끗();
                Ayuda.Campos_.Add(new DataColumn(a.ai.꿶(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), 80);
                Ayuda.Campos_[1].Caption = a.ai.뀧끨();
                Ayuda.SQLSelect = a.ai.뀧끓();
                Ayuda.Ancho_ = 500;
                Ayuda.CampoAMostrar = a.ai.뀻뀙();
                Ayuda.MuestraPK_ = false;
                // For this table, one special key turns a list of values into repeated conditions.
                // Any other key replaces SQLWhereFijo outright, so with several keys only the last
                // one enumerated survives.
                if (Filtros != null)
                {
                    foreach (string key in Filtros.Keys)
                    {
                        if (key == a.ai.뀧뀓())
                        {
                            string datos = FuncionesComunes.NNString(Filtros[key]);
                            string filtro = a.ai.끣();
                            // ExtractValor consumes datos from the front on each pass until it is
                            // empty. Being a do-while, the loop runs at least once, so even an
                            // empty value produces one condition.
                            do
                            {
                                filtro += a.ai.뀧끁() + FuncionesComunes.ExtractValor(ref datos) + a.ai.뀧뀞();
                            } while (!string.IsNullOrEmpty(datos));

                            // Cuts three characters off the end of the built filter, which is the
                            // tail the last pass appended after its value.
                            filtro = FuncionesComunes.Left(filtro, FuncionesComunes.Len(filtro) - 3);
                            Ayuda.SQLWhereFijo = filtro;
                        }
                        else
                            Ayuda.SQLWhereFijo = key + a.ai.뀧뀉() + FuncionesComunes.NNString(Filtros[key]);
                    }
                }
                return Ayuda;
            }
            // Four-column preset: key, two text columns and a description column, widths
            // 15/10/30/45, width 500. Its special filter key builds the same value list as the
            // first branch, but wraps it in enclosing pieces and a prefix.
            if (sTabla == a.ai.뀧끔())
            {
                BuscadorHelper Ayuda = new BuscadorHelper(EN)
                {
                    CampoPK = a.ai.뀧꿾(),
                    Campos_ = new List<DataColumn>(),
                };
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧꿾(), Type.GetType(a.ai.끮끥())));
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 15);
                Ayuda.Campos_[0].Caption = a.ai.뀧뀜();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧끈(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), 10);
                Ayuda.Campos_[1].Caption = a.ai.뀧끧();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧끙(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀧끵(), 30);
                Ayuda.Campos_[2].Caption = a.ai.뀧끗();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧뀙(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[3].ExtendedProperties.Add(a.ai.뀧끵(), 45);
                Ayuda.Campos_[3].Caption = a.ai.뀾꿹();
                Ayuda.SQLSelect = a.ai.뀾뀻();
                Ayuda.Ancho_ = 500;
                Ayuda.CampoAMostrar = a.ai.뀾끮();
                Ayuda.MuestraPK_ = false;
                if (Filtros != null)
                {
                    foreach (string key in Filtros.Keys)
                    {
                        if (key == a.ai.뀧뀜())
                        {
                            string datos = FuncionesComunes.NNString(Filtros[key]);
                            string filtro = a.ai.끣();
                            do
                            {
                                filtro += a.ai.뀾뀟() + FuncionesComunes.ExtractValor(ref datos) + a.ai.뀾꿿();
                            } while (!string.IsNullOrEmpty(datos));

                            // The trimmed list goes between an opening and a closing piece, and
                            // the whole is prefixed when assigned to SQLWhereFijo.
                            filtro = a.ai.뀟뀄() + FuncionesComunes.Left(filtro, FuncionesComunes.Len(filtro) - 3) + a.ai.끮뀧();
                            Ayuda.SQLWhereFijo = a.ai.뀾뀧() + filtro;
                        }
                        else
                            Ayuda.SQLWhereFijo = key + a.ai.뀧뀉() + FuncionesComunes.NNString(Filtros[key]);
                    }
                }
                return Ayuda;
            }
            // Same four columns as the previous branch, but with its own select and a non-empty
            // fixed filter. Here every filter key is appended to SQLWhereFijo with a joining piece
            // instead of replacing it, so several keys combine.
            if (sTabla == a.ai.뀧끢())
            {
                BuscadorHelper Ayuda = new BuscadorHelper(EN)
                {
                    CampoPK = a.ai.뀧꿾(),
                    Campos_ = new List<DataColumn>(),
                };
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧꿾(), Type.GetType(a.ai.끮끥())));
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 15);
                Ayuda.Campos_[0].Caption = a.ai.뀧뀜();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧끈(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), 10);
                Ayuda.Campos_[1].Caption = a.ai.뀧끧();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧끙(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀧끵(), 30);
                Ayuda.Campos_[2].Caption = a.ai.뀧끗();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧뀙(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[3].ExtendedProperties.Add(a.ai.뀧끵(), 45);
                Ayuda.Campos_[3].Caption = a.ai.뀾꿹();
                Ayuda.SQLSelect = a.ai.뀾뀾();
                Ayuda.SQLWhereFijo = a.ai.뀾뀨();
                Ayuda.Ancho_ = 500;
                Ayuda.CampoAMostrar = a.ai.뀾끮();
                Ayuda.MuestraPK_ = false;
                if (Filtros != null)
                {
                    foreach (string key in Filtros.Keys)
                    {
                        // Each entry adds the joining piece, the key, a comparison piece and the
                        // value converted by NNString. The value is placed in the text as it is,
                        // not passed as a parameter.
                        Ayuda.SQLWhereFijo += a.ai.뀾끭() + key + a.ai.뀧뀉() + FuncionesComunes.NNString(Filtros[key]);
                    }
                }
                return Ayuda;
            }
            // Same layout and select as the previous branch; only the fixed filter differs. Filter
            // keys are appended the same way.
            if (sTabla == a.ai.뀧뀼())
            {
                BuscadorHelper Ayuda = new BuscadorHelper(EN)
                {
                    CampoPK = a.ai.뀧꿾(),
                    Campos_ = new List<DataColumn>(),
                };
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧꿾(), Type.GetType(a.ai.끮끥())));
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 15);
                Ayuda.Campos_[0].Caption = a.ai.뀧뀜();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧끈(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), 10);
                Ayuda.Campos_[1].Caption = a.ai.뀧끧();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧끙(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀧끵(), 30);
                Ayuda.Campos_[2].Caption = a.ai.뀧끗();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧뀙(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[3].ExtendedProperties.Add(a.ai.뀧끵(), 45);
                Ayuda.Campos_[3].Caption = a.ai.뀾꿹();
                Ayuda.SQLSelect = a.ai.뀾뀾();
                Ayuda.SQLWhereFijo = a.ai.뀾끥();
                Ayuda.Ancho_ = 500;
                Ayuda.CampoAMostrar = a.ai.뀾끮();
                Ayuda.MuestraPK_ = false;
                if (Filtros != null)
                {
                    foreach (string key in Filtros.Keys)
                    {
                        Ayuda.SQLWhereFijo += a.ai.뀾끭() + key + a.ai.뀧뀉() + FuncionesComunes.NNString(Filtros[key]);
                    }
                }
                return Ayuda;
            }
            // Six-column preset, widths 10/6/15/10/25/30, width 800. Column 3 is typed with a
            // different type name from the text columns. Filter keys are appended to its fixed
            // filter.
            if (sTabla == a.ai.뀧뀱())
            {
                BuscadorHelper Ayuda = new BuscadorHelper(EN)
                {
                    CampoPK = a.ai.뀧꿾(),
                    Campos_ = new List<DataColumn>(),
                };
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧꿾(), Type.GetType(a.ai.끮끥())));
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 10);
                Ayuda.Campos_[0].Caption = a.ai.뀾뀭();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧끈(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), 6);
                Ayuda.Campos_[1].Caption = a.ai.뀧끧();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧끙(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀧끵(), 15);
                Ayuda.Campos_[2].Caption = a.ai.뀧끗();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾뀂(), Type.GetType(a.ai.뀻끬())));
                Ayuda.Campos_[3].ExtendedProperties.Add(a.ai.뀧끵(), 10);
                Ayuda.Campos_[3].Caption = a.ai.뀾뀌();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾끣(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[4].ExtendedProperties.Add(a.ai.뀧끵(), 25);
                Ayuda.Campos_[4].Caption = a.ai.뀾뀣();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧뀙(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[5].ExtendedProperties.Add(a.ai.뀧끵(), 30);
                Ayuda.Campos_[5].Caption = a.ai.뀾꿹();
                Ayuda.SQLSelect = a.ai.뀾끆();
                Ayuda.SQLWhereFijo = a.ai.뀾뀤();
                Ayuda.Ancho_ = 800;
                Ayuda.CampoAMostrar = a.ai.뀾끮();
                Ayuda.MuestraPK_ = false;
                if (Filtros != null)
                {
                    foreach (string key in Filtros.Keys)
                    {
                        Ayuda.SQLWhereFijo += a.ai.뀾끭() + key + a.ai.뀧뀉() + FuncionesComunes.NNString(Filtros[key]);
                    }
                }
                return Ayuda;
            }
            // Same four columns as the earlier branches, but keyed on a different primary field,
            // with its own select and fixed filter. Filter keys are appended.
            if (sTabla == a.ai.뀧뀬())
            {
                BuscadorHelper Ayuda = new BuscadorHelper(EN)
                {
                    CampoPK = a.ai.뀾끄(),
                    Campos_ = new List<DataColumn>(),
                };
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾끄(), Type.GetType(a.ai.끮끥())));
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 15);
                Ayuda.Campos_[0].Caption = a.ai.뀧뀜();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧끈(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), 10);
                Ayuda.Campos_[1].Caption = a.ai.뀧끧();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧끙(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀧끵(), 30);
                Ayuda.Campos_[2].Caption = a.ai.뀧끗();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀧뀙(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[3].ExtendedProperties.Add(a.ai.뀧끵(), 45);
                Ayuda.Campos_[3].Caption = a.ai.뀾꿹();
                Ayuda.SQLSelect = a.ai.뀾끞();
                Ayuda.SQLWhereFijo = a.ai.뀾끌();
                Ayuda.Ancho_ = 500;
                Ayuda.CampoAMostrar = a.ai.뀾끮();
                Ayuda.MuestraPK_ = false;
                if (Filtros != null)
                {
                    foreach (string key in Filtros.Keys)
                    {
                        Ayuda.SQLWhereFijo += a.ai.뀾끭() + key + a.ai.뀧뀉() + FuncionesComunes.NNString(Filtros[key]);
                    }
                }
                return Ayuda;
            }
            // Three columns, width 650, empty fixed filter. Each filter key replaces SQLWhereFijo,
            // so only the last key enumerated applies.
            if (sTabla == a.ai.뀧뀶())
            {
                BuscadorHelper Ayuda = new BuscadorHelper(EN)
                {
                    CampoPK = a.ai.뀾꿸(),
                    Campos_ = new List<DataColumn>(),
                };
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾꿸(), Type.GetType(a.ai.끮끥())));
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 10);
                Ayuda.Campos_[0].Caption = a.ai.뀾뀲();
                Ayuda.Campos_.Add(new DataColumn(a.ai.꿶(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), 15);
                Ayuda.Campos_[1].Caption = a.ai.뀧끨();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾뀒(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀧끵(), 75);
                Ayuda.Campos_[2].Caption = a.ai.뀾꿼();
                Ayuda.SQLSelect = a.ai.뀾뀪();
                Ayuda.SQLWhereFijo = a.ai.끣();
                Ayuda.Ancho_ = 650;
                Ayuda.CampoAMostrar = a.ai.뀾끅();
                Ayuda.MuestraPK_ = false;
                if (Filtros != null)
                {
                    foreach (string key in Filtros.Keys)
                    {

                        Ayuda.SQLWhereFijo = key + a.ai.뀧뀉() + FuncionesComunes.NNString(Filtros[key]);
                    }
                }
                return Ayuda;
            }
            // Single-column preset whose filter is built before the descriptor. Up to two
            // recognised keys each append their piece and value; unrecognised keys are ignored.
            // With no Filtros the inner text stays empty between the two enclosing pieces.
            if (sTabla == a.ai.뀧끰())
            {
                string strind = a.ai.끣();
                if (Filtros != null)
                {
                    foreach (string key in Filtros.Keys)
                    {
                        if (key == a.ai.뀾끠())
                            strind += a.ai.뀾뀆() + FuncionesComunes.NNString(Filtros[key]);
                        else if (key == a.ai.뀾끯())
                            strind += a.ai.뀾끊() + FuncionesComunes.NNString(Filtros[key]);
                    }
                }
                BuscadorHelper Ayuda = new BuscadorHelper(EN)
                {
                    CampoPK = a.ai.뀾끄(),
                    Campos_ = new List<DataColumn>(),
                };
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾끛(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 100);
                Ayuda.Campos_[0].Caption = a.ai.뀾끛();
                Ayuda.SQLSelect = a.ai.뀾뀝();
                Ayuda.SQLWhereFijo = a.ai.뀾뀿() + strind + a.ai.뀾뀦();
                Ayuda.Ancho_ = 500;
                Ayuda.CampoAMostrar = a.ai.뀾끛();
                Ayuda.MuestraPK_ = false;
                return Ayuda;
            }
            // Same single-column form, with four recognised keys. The last key also appends a
            // closing piece after its value, so that value is enclosed.
            if (sTabla == a.ai.뀧뀽())
            {
                string strind = a.ai.끣();
                if (Filtros != null)
                {
                    foreach (string key in Filtros.Keys)
                    {
                        if (key == a.ai.뀾뀯())
                            strind += a.ai.뀾끋() + FuncionesComunes.NNString(Filtros[key]);
                        else if (key == a.ai.뀾끠())
                            strind += a.ai.뀾뀆() + FuncionesComunes.NNString(Filtros[key]);
                        else if (key == a.ai.뀾끯())
                            strind += a.ai.뀾끊() + FuncionesComunes.NNString(Filtros[key]);
                        else if (key == a.ai.뀍())
                            strind += a.ai.뀾뀘() + FuncionesComunes.NNString(Filtros[key]) + a.ai.끮뀧();
                    }
                }
                BuscadorHelper Ayuda = new BuscadorHelper(EN)
                {
                    CampoPK = a.ai.뀾끄(),
                    Campos_ = new List<DataColumn>(),
                };
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾끛(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 100);
                Ayuda.Campos_[0].Caption = a.ai.뀾끛();
                Ayuda.SQLSelect = a.ai.뀾끃();
                Ayuda.SQLWhereFijo = a.ai.뀾끐() + strind + a.ai.뀾뀥();
                Ayuda.Ancho_ = 500;
                Ayuda.CampoAMostrar = a.ai.뀾끛();
                Ayuda.MuestraPK_ = false;
                return Ayuda;
            }
            // Three-column preset, width 700. Each column carries a second extended property
            // besides its width. The descriptor also holds the use-case string GetUseCase returns
            // for a fixed form and this table name.
            if (sTabla == a.ai.뀧끬())
            {
                BuscadorHelper Ayuda = new BuscadorHelper(EN)
                {
                    CampoPK = a.ai.뀀(),
                    Campos_ = new List<DataColumn>(),
                };
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀀(), Type.GetType(a.ai.끮끥())));
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 20);
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾뀚());
                Ayuda.Campos_[0].Caption = a.ai.뀾뀲();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), 50);
                Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾뀏());
                Ayuda.Campos_[1].Caption = a.ai.뀧끨();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾끀(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀧끵(), 30);
                Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾꿽());
                Ayuda.Campos_[2].Caption = a.ai.뀾끱();
                Ayuda.SQLSelect = a.ai.뀾끖();
                Ayuda.SQLWhereFijo = a.ai.끣();
                Ayuda.Ancho_ = 700;
                Ayuda.CampoAMostrar = a.ai.꿶();
                // GetUseCase runs a query on EN.DB at once, so just building this descriptor reads
                // from the database.
                Ayuda.UseCaseABM_ = GetUseCase(a.ai.뀾뀩(), a.ai.뀧끬(), a.ai.끣(), false);
                if (Filtros != null)
                {
                    foreach (string key in Filtros.Keys)
                    {
                        Ayuda.SQLWhereFijo = key + a.ai.뀧뀉() + FuncionesComunes.NNString(Filtros[key]);
                    }
                }
                return Ayuda;
            }
            // Built like the previous branch but with no use case, and with MuestraPK_ left at
            // whatever BuscadorHelper defaults to.
            if (sTabla == a.ai.뀧끚())
            {
                BuscadorHelper Ayuda = new BuscadorHelper(EN)
                {
                    CampoPK = a.ai.뀀(),
                    Campos_ = new List<DataColumn>(),
                };
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀀(), Type.GetType(a.ai.끮끥())));
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 20);
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾끍());
                Ayuda.Campos_[0].Caption = a.ai.뀧끗();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾끫(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), 40);
                Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾뀵());
                Ayuda.Campos_[1].Caption = a.ai.뀾뀴();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾뀋(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀧끵(), 40);
                Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾뀎());
                Ayuda.Campos_[2].Caption = a.ai.뀾꿶();
                Ayuda.SQLSelect = a.ai.뀾끘();
                Ayuda.SQLWhereFijo = a.ai.끣();
                Ayuda.Ancho_ = 700;
                Ayuda.CampoAMostrar = a.ai.뀾끫();
                if (Filtros != null)
                {
                    foreach (string key in Filtros.Keys)
                    {
                        Ayuda.SQLWhereFijo = key + a.ai.뀧뀉() + FuncionesComunes.NNString(Filtros[key]);
                    }
                }
                return Ayuda;
            }
            // Two-column preset where the display column comes first and the key column second,
            // width 400. A filter key replaces SQLWhereFijo.
            if (sTabla == a.ai.뀧끒())
            {
                BuscadorHelper Ayuda = new BuscadorHelper(EN)
                {
                    CampoPK = a.ai.뀃(),
                    Campos_ = new List<DataColumn>(),
                };
                Ayuda.Campos_.Add(new DataColumn(a.ai.끙(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 40);
                Ayuda.Campos_[0].Caption = a.ai.뀾뀺();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀃(), Type.GetType(a.ai.뀧끕())));
                Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), 30);
                Ayuda.Campos_[1].Caption = a.ai.뀾뀷();
                Ayuda.SQLSelect = a.ai.뀾끑();
                Ayuda.SQLWhereFijo = a.ai.끣();
                Ayuda.Ancho_ = 400;
                Ayuda.CampoAMostrar = a.ai.끙();
                if (Filtros != null)
                {
                    foreach (string key in Filtros.Keys)
                    {

                        Ayuda.SQLWhereFijo = key + a.ai.뀧뀉() + FuncionesComunes.NNString(Filtros[key]);
                    }
                }
                return Ayuda;
            }
            // Three columns of three different type names, width 400, with a fixed filter that
            // each filter key extends.
            if (sTabla == a.ai.뀧끪())
            {
                BuscadorHelper Ayuda = new BuscadorHelper(EN)
                {
                    CampoPK = a.ai.뀾뀖(),
                    Campos_ = new List<DataColumn>(),
                };
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾뀔(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 35);
                Ayuda.Campos_[0].Caption = a.ai.뀾끜();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾뀰(), Type.GetType(a.ai.뀾끴())));
                Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), 30);
                Ayuda.Campos_[1].Caption = a.ai.뀾끦();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾끎(), Type.GetType(a.ai.끮끥())));
                Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀧끵(), 35);
                Ayuda.Campos_[2].Caption = a.ai.뀾뀸();
                Ayuda.SQLSelect = a.ai.뀾끩();
                Ayuda.SQLWhereFijo = a.ai.뀾뀫();
                Ayuda.Ancho_ = 400;
                Ayuda.CampoAMostrar = a.ai.뀾뀔();
                if (Filtros != null)
                {
                    foreach (string key in Filtros.Keys)
                    {
                        Ayuda.SQLWhereFijo += a.ai.뀾끭() + key + a.ai.뀧뀉() + FuncionesComunes.NNString(Filtros[key]);
                    }
                }
                return Ayuda;
            }
            //TABLA NO DEFINIDA (SE TOMA EL PRIMER CAMPO CARACTER COMO AYUDA)
            return GetBuscadorHelperXTabla(sTabla);
        }
        /// <summary>
        /// Account lookup whose column set depends on ConDomicilio. Without it there are 7 columns,
        /// with an extra column at index 2. With it there are 9: that column is dropped and three
        /// more follow index 5. pos tracks the index of the column just added, so each
        /// ExtendedProperties and Caption call hits the right column.
        /// </summary>
        public BuscadorHelper GetBusHelperCuentas(short nTipos, Dictionary<string, object> Filtros = null,
            bool ConDomicilio = false, bool SinInhabilitados = false)
        {
            string selfijo = a.ai.뀾끂();
            if (ConDomicilio)
                selfijo = a.ai.뀾끏();

            BuscadorHelper Ayuda = new BuscadorHelper(EN)
            {
                CampoPK = a.ai.뀾끄(),
                SQLSelect = selfijo,
                Campos_ = new List<DataColumn>(),
            };
            int pos = 0;
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀾끄(), Type.GetType(a.ai.끮끥())));
            Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), 8);
            Ayuda.Campos_[pos].Caption = a.ai.뀾끤();
            pos++;
            Ayuda.Campos_.Add(new DataColumn(a.ai.끘(), Type.GetType(a.ai.끮끥())));
            Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), 8);
            Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾뀃());
            Ayuda.Campos_[pos].Caption = a.ai.뀧끗();
            if (!ConDomicilio)
            {
                pos++;
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀻뀗(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), 12);
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾뀄());
                Ayuda.Campos_[pos].Caption = a.ai.뀾뀕();
            }
            pos++;
            Ayuda.Campos_.Add(new DataColumn(a.ai.꿶(), Type.GetType(a.ai.뀟끦())));
            Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), 24);
            Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾뀁());
            Ayuda.Campos_[pos].Caption = a.ai.뀧끨();
            pos++;
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀾꿷(), Type.GetType(a.ai.뀟끦())));
            Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), 24);
            Ayuda.Campos_[pos].Caption = a.ai.뀾뀡();
            pos++;
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀾뀠(), Type.GetType(a.ai.뀟끦())));
            Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), 12);
            Ayuda.Campos_[pos].Caption = a.ai.끮뀇();
            pos++;
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀾뀊(), Type.GetType(a.ai.뀟끦())));
            // The sixth shared column narrows from 10 to 5 when the three extra columns take
            // space.
            Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), ConDomicilio ? 5 : 10);
            Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾뀇());
            Ayuda.Campos_[pos].Caption = a.ai.뀾뀹();
            // This column gets the same Namespace value as the three extra columns below and as
            // GetBusHelperArt's per-client column.
            Ayuda.Campos_[pos].Namespace = a.ai.뀾뀅();
            if (ConDomicilio)
            {
                pos++;
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾뀢(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), 10);
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾끲());
                Ayuda.Campos_[pos].Caption = a.ai.뀾뀗();
                Ayuda.Campos_[pos].Namespace = a.ai.뀾뀅();
                pos++;
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾뀮(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), 10);
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾뀏());
                Ayuda.Campos_[pos].Caption = a.ai.뀾뀈();
                Ayuda.Campos_[pos].Namespace = a.ai.뀾뀅();
                pos++;
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀾뀍(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), 10);
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾꿽());
                Ayuda.Campos_[pos].Caption = a.ai.뀾끱();
                Ayuda.Campos_[pos].Namespace = a.ai.뀾뀅();
            }

            // Width 1024 when the extra columns are shown, otherwise 1000.
            Ayuda.Ancho_ = ConDomicilio ? 1024 : 1000;
            Ayuda.CampoAMostrar = a.ai.꿶();
            Ayuda.MuestraPK_ = true;


            // A positive nTipos is appended to a fixed filter piece as a number. Zero and
            // negatives choose one of three fixed filters: one for -3, one for -2, and a third for
            // every other value, including 0 and -1.
            if (nTipos > 0)
                Ayuda.SQLWhereFijo = a.ai.뀾끝() + nTipos.ToString();
            else
                Ayuda.SQLWhereFijo = (nTipos == -3) ? a.ai.뀾끳() : ((nTipos == -2) ? a.ai.뀾꿻() : a.ai.뀾끟());

            // Appended after the type filter, so it narrows whatever nTipos selected.
            if (SinInhabilitados)
                Ayuda.SQLWhereFijo += a.ai.뀾뀑();

            // Every filter key is then appended with the joining and comparison pieces, value
            // inlined by NNString.
            if (Filtros != null)
            {
                foreach (string key in Filtros.Keys)
                {
                    Ayuda.SQLWhereFijo += a.ai.뀾끭() + key + a.ai.뀧뀉() + FuncionesComunes.NNString(Filtros[key]);
                }
            }
            // The use-case parameter carries nTipos as text: nTipos 4 gives the fixed piece
            // followed by "4", and -2 gives the piece followed by "-2".
            Ayuda.UseCaseABM_ = GetUseCase(a.ai.뀾뀛(), a.ai.뀾꿺() + nTipos.ToString(), a.ai.끣(), false);
            return Ayuda;
        }
        /// <summary>
        /// Bank-account lookup with three columns. presup chooses between the empty piece and a
        /// fixed piece spliced into the middle of the select text.
        /// </summary>
        public BuscadorHelper GetBusHelperCueBancosConSaldo(bool presup)
        {
            BuscadorHelper Ayuda = new BuscadorHelper(EN)
            {
                CampoPK = a.ai.끘(),
                SQLSelect = a.ai.뀾뀳() + FuncionesComunes.NNString(FuncionesComunes.IIf(presup, a.ai.끣(), a.ai.뀾끇())) + a.ai.뀾끡(),
                Campos_ = new List<DataColumn>(),
            };
            Ayuda.Campos_.Add(new DataColumn(a.ai.끘(), Type.GetType(a.ai.끮끥())));
            Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 20);
            Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾뀃());
            Ayuda.Campos_[0].Caption = a.ai.뀧끗();
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀾뀀(), Type.GetType(a.ai.뀟끦())));
            Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), 50);
            Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾끔());
            Ayuda.Campos_[1].Caption = a.ai.뀾끢();
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀾뀼(), Type.GetType(a.ai.뀻끬())));
            Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀧끵(), 30);
            Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾뀼());
            Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.끮끮(), a.ai.뀾뀱());
            Ayuda.Campos_[2].Caption = a.ai.뀾뀬();
            Ayuda.Ancho_ = 500;
            Ayuda.CampoAMostrar = a.ai.뀾뀀();
            return Ayuda;
        }
        /// <summary>
        /// Article lookup that builds SQLSelect step by step from the flags, then a column list
        /// whose later indexes follow the same flags. Several options touch two places: ConRubro
        /// adds a piece at the start and two in the closing tail. ConMarca adds one piece before
        /// the tail and two inside it. ConTipos adds one before and one inside.
        /// </summary>
        public BuscadorHelper GetBusHelperArt(bool EsCompras, bool Todos = false, Dictionary<string, object> Filtros = null,
            bool ConStock = false, short ConLista = 0, bool ConRubro = false, bool ConPreFinal = false,
            short Moneda = 0, int Deposi = 0, bool ConListaExclusiva = false, bool MuestraPK = true, int Cliente_Dtos = 0,
            bool ConMarca = false, bool ConTipos = false)
        {
            BuscadorHelper Ayuda = new BuscadorHelper(EN)
            {
                CampoPK = a.ai.뀾뀶(),
            };
            Ayuda.SQLSelect = a.ai.뀾끰() + (ConRubro ? a.ai.뀾뀽() : a.ai.끣());
            // With a list number, the select embeds that number twice and the server's current
            // date, formatted with a fixed format string. Without one, EsCompras picks one of two
            // fixed pieces.
            if (ConLista != 0)
                Ayuda.SQLSelect += a.ai.뀾끬() + ConLista.ToString() + a.ai.뀾끚() + EN.FechaServer().ToString(a.ai.뀾끒()) + a.ai.뀾끪() + ConLista.ToString() + a.ai.뀾뀐();
            else
            {
                if (EsCompras)
                    Ayuda.SQLSelect += a.ai.뀾끕();
                else
                    Ayuda.SQLSelect += a.ai.뀾끵();
            }

            if (ConPreFinal)
                Ayuda.SQLSelect += a.ai.뀾끗();

            // A non-zero Moneda loads that MONEDAS row. When it validates, a fixed placeholder in
            // the select is replaced by its trimmed SIMBOL_ between two fixed pieces. The currency
            // number is appended afterwards whether or not it validated.
            if (Moneda != 0)
            {
                MONEDAS moneda = new MONEDAS(EN) { NUMERO_ = Moneda };
                if (moneda.Validar())
                    Ayuda.SQLSelect = Ayuda.SQLSelect.Replace(a.ai.뀾끨(), a.ai.끜() + moneda.SIMBOL_.Trim() + a.ai.뀾끓());
                Ayuda.SQLSelect += a.ai.뀾뀓() + Moneda.ToString() + a.ai.뀾끁();
            }

            // Fixed piece that follows the price part; every append after it is an optional extra.
            Ayuda.SQLSelect += a.ai.뀾뀞();
            //calcula stock si corresponde
            if (ConStock)
            {
                // Stock filter, optionally narrowed to one deposit number and then closed. The
                // same text is inserted twice into the stock piece, so both stock columns see the
                // same filter.
                string filtro = a.ai.뀾뀉();
                if (Deposi != 0)
                    filtro += a.ai.뀾꿾() + Deposi.ToString();
                filtro += a.ai.끮뀧();
                Ayuda.SQLSelect += a.ai.끮꿿() + filtro + a.ai.뀾뀜() + filtro + a.ai.뀾끈();
            }
            //si corresponde calcula descuentos por cliente
            if (Cliente_Dtos != 0)
            {
                // The client number is embedded in two pieces, one for the discount calculation
                // and one for its lookup, both appended to the select.
                string CalcDto = a.ai.뀾끧() + Cliente_Dtos.ToString() + a.ai.뀾끙();
                Ayuda.SQLSelect += CalcDto;
                string BuscaDto = a.ai.뀾뀙() + Cliente_Dtos.ToString() + a.ai.뀨꿹();
                Ayuda.SQLSelect += BuscaDto;
            }
            //si corresponde busca marcas y tipos
            if (ConMarca)
                Ayuda.SQLSelect += a.ai.뀨뀻();
            if (ConTipos)
                Ayuda.SQLSelect += a.ai.뀨끮();
            // Closing tail: ConRubro and ConMarca each add two pieces and ConTipos one, then a
            // fixed end piece.
            Ayuda.SQLSelect += a.ai.뀨뀟() + (ConRubro ? a.ai.뀨꿿() : a.ai.끣()) + (ConRubro ? a.ai.뀨뀧() : a.ai.끣())
                + (ConMarca ? a.ai.뀨뀾() : a.ai.끣()) + (ConMarca ? a.ai.뀨뀨() : a.ai.끣()) + (ConTipos ? a.ai.뀨끥() : a.ai.끣()) + a.ai.뀨뀭();

            //set de campos
            Ayuda.Campos_ = new List<DataColumn>() { new DataColumn(a.ai.뀾뀶(), Type.GetType(a.ai.뀟끦())) };
            Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 10);
            Ayuda.Campos_[0].Caption = a.ai.뀨뀂();
            Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨뀌());

            Ayuda.Campos_.Add(new DataColumn(a.ai.뀨끣(), Type.GetType(a.ai.뀟끦())));
            // IIf returns object, so the boxed width is 15 when stock columns are present,
            // otherwise 20.
            Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), FuncionesComunes.IIf((ConStock == true), 15, 20));
            Ayuda.Campos_[1].Caption = a.ai.뀨뀣();
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀨끆(), Type.GetType(a.ai.뀟끦())));
            Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀧끵(), 3);
            Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾끨());
            Ayuda.Campos_[2].Caption = a.ai.뀨뀤();
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀨끄(), Type.GetType(a.ai.뀻끬())));
            Ayuda.Campos_[3].ExtendedProperties.Add(a.ai.뀧끵(), 8);
            // The fourth column's caption differs for purchases and sales; its type, width and
            // source name stay the same.
            if (EsCompras)
                Ayuda.Campos_[3].Caption = a.ai.뀨끞();
            else
                Ayuda.Campos_[3].Caption = a.ai.뀨끌();
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀨꿸(), Type.GetType(a.ai.뀟끦())));
            Ayuda.Campos_[4].ExtendedProperties.Add(a.ai.뀧끵(), 9);
            Ayuda.Campos_[4].Caption = a.ai.뀨뀲();
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀨뀒(), Type.GetType(a.ai.뀟끦())));
            Ayuda.Campos_[5].ExtendedProperties.Add(a.ai.뀧끵(), 9);
            Ayuda.Campos_[5].Caption = a.ai.뀨꿼();
            // pos is the index of the last column added, and the six fixed columns end at 5. Each
            // optional block adds a column and then advances pos before setting its properties.
            // Example: ConRubro false, ConStock true, ConMarca true puts the two stock columns at
            // 6 and 7 and the marca column at 8.
            int pos = 5;

            if (ConRubro)
            {
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀨뀪(), Type.GetType(a.ai.뀟끦())));
                Ayuda.Campos_[6].ExtendedProperties.Add(a.ai.뀧끵(), FuncionesComunes.IIf((ConStock == true), 10, 15));
                Ayuda.Campos_[6].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨끅());
                Ayuda.Campos_[6].Caption = a.ai.뀨끠();
                // When present, the rubro column is always index 6, so pos is set directly instead
                // of incremented.
                pos = 6;
            }

            if (ConStock)
            {
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀨끯(), Type.GetType(a.ai.뀻끬())));
                pos++;
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), 8);
                Ayuda.Campos_[pos].Caption = a.ai.뀨뀆();
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀨끊(), Type.GetType(a.ai.뀻끬())));
                pos++;
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), 8);
                Ayuda.Campos_[pos].Caption = a.ai.뀨끛();
            }
            if (ConMarca)
            {
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀨뀝(), Type.GetType(a.ai.뀟끦())));
                pos++;
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), FuncionesComunes.IIf((ConStock == true), 8, 12));
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀾뀎());
                Ayuda.Campos_[pos].Caption = a.ai.뀾꿶();
            }
            if (ConTipos)
            {
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀨뀿(), Type.GetType(a.ai.뀟끦())));
                pos++;
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), FuncionesComunes.IIf((ConStock == true), 8, 12));
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨뀦());
                Ayuda.Campos_[pos].Caption = a.ai.뀾뀕();
            }
            if (Cliente_Dtos != 0)
            {
                Ayuda.Campos_.Add(new DataColumn(a.ai.뀨뀯(), Type.GetType(a.ai.뀟끦())));
                pos++;
                Ayuda.Campos_[pos].ExtendedProperties.Add(a.ai.뀧끵(), 15);
                Ayuda.Campos_[pos].Caption = a.ai.뀨끋();
                Ayuda.Campos_[pos].Namespace = a.ai.뀾뀅();
            }

            // Default width 980, raised to 1024 when rubro, marca or client discounts add columns.
            // The single | evaluates both sides but gives the same result as ||.
            Ayuda.Ancho_ = 980;
            if (ConRubro | ConMarca || Cliente_Dtos != 0) Ayuda.Ancho_ = 1024;
            Ayuda.CampoAMostrar = a.ai.뀨끣();
            Ayuda.MuestraPK_ = MuestraPK;

            if (!Todos)
            {
                if (EsCompras)
                    Ayuda.SQLWhereFijo = a.ai.뀨뀘() + 2.ToString() + a.ai.뀨끃() + 4.ToString() + a.ai.뀨끐();
                else
                    Ayuda.SQLWhereFijo = a.ai.뀨뀘() + 1.ToString() + a.ai.뀨끃() + 4.ToString() + a.ai.뀨끐();
            }

            if (Filtros != null)
            {
                foreach (string key in Filtros.Keys)
                {
                    Ayuda.SQLWhereFijo += a.ai.뀾끭() + key + a.ai.뀧뀉() + FuncionesComunes.NNString(Filtros[key]);
                }
            }

            // Restricts to the list only when ConListaExclusiva is set and a list number is given;
            // either one alone adds nothing.
            if (ConListaExclusiva && ConLista != 0)
                Ayuda.SQLWhereFijo += a.ai.뀨뀥() + ConLista.ToString() + a.ai.뀨끉();
            return Ayuda;
        }
        /// <summary>
        /// Checkbook lookup: Todas chooses between two fixed filters, and filter keys are appended
        /// after. The seven columns each carry a width and a second property, and the key is shown.
        /// </summary>
        public BuscadorHelper GetBusHelperChequeras(Dictionary<string, object> Filtros = null, bool Todas = false)
        {
            BuscadorHelper Ayuda = new BuscadorHelper(EN)
            {
                CampoPK = a.ai.끘(),
                SQLSelect = a.ai.뀨뀚(),
                SQLOrden = a.ai.뀨뀏(),
            };

            if (!Todas)
                Ayuda.SQLWhereFijo = a.ai.뀨끀();
            else
                Ayuda.SQLWhereFijo = a.ai.뀨꿽();
            Ayuda.Campos_ = new List<DataColumn>() { new DataColumn(a.ai.끘(), Type.GetType(a.ai.끮끥())) };
            Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 10);
            Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨끱());
            Ayuda.Campos_[0].Caption = a.ai.뀧끗();
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀨끖(), Type.GetType(a.ai.뀟끦())));
            Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), 20);
            Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨뀩());
            Ayuda.Campos_[1].Caption = a.ai.뀨끍();
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀨끫(), Type.GetType(a.ai.끮끥())));
            Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀧끵(), 10);
            Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨뀵());
            Ayuda.Campos_[2].Caption = a.ai.뀨뀴();
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀨뀋(), Type.GetType(a.ai.끮끥())));
            Ayuda.Campos_[3].ExtendedProperties.Add(a.ai.뀧끵(), 10);
            Ayuda.Campos_[3].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨뀎());
            Ayuda.Campos_[3].Caption = a.ai.뀨꿶();
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀨끘(), Type.GetType(a.ai.끮끥())));
            Ayuda.Campos_[4].ExtendedProperties.Add(a.ai.뀧끵(), 10);
            Ayuda.Campos_[4].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨뀺());
            Ayuda.Campos_[4].Caption = a.ai.뀨뀷();
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀻뀗(), Type.GetType(a.ai.뀟끦())));
            Ayuda.Campos_[5].ExtendedProperties.Add(a.ai.뀧끵(), 10);
            Ayuda.Campos_[5].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨끑());
            Ayuda.Campos_[5].Caption = a.ai.뀾뀕();
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀾뀀(), Type.GetType(a.ai.뀟끦())));
            Ayuda.Campos_[6].ExtendedProperties.Add(a.ai.뀧끵(), 10);
            Ayuda.Campos_[6].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨뀖());
            Ayuda.Campos_[6].Caption = a.ai.뀨뀔();
            Ayuda.Ancho_ = 900;
            Ayuda.CampoAMostrar = a.ai.뀾뀀();
            Ayuda.MuestraPK_ = true;
            if (Filtros != null)
            {
                foreach (string key in Filtros.Keys)
                {
                    Ayuda.SQLWhereFijo += a.ai.뀾끭() + key + a.ai.뀧뀉() + FuncionesComunes.NNString(Filtros[key]);
                }
            }
            return Ayuda;
        }
        /// <summary>
        /// Delegates to GetBuscadorHelperXTabla. idTran 0 passes an empty custom filter, so the
        /// generic base filter applies. Any other value embeds idTran between two fixed pieces as
        /// the whole filter.
        /// </summary>
        public BuscadorHelper GetBusHelperChoferesXTransporte(int idTran)
        {
            BuscadorHelper ayuda;
            if (idTran == 0)
                ayuda = GetBuscadorHelperXTabla(a.ai.뀨끜(), a.ai.끣(), null, a.ai.끣(), 500, a.ai.뀻뀙());
            else
                ayuda = GetBuscadorHelperXTabla(a.ai.뀨끜(), a.ai.끣(), null, a.ai.뀨뀰() + idTran.ToString() + a.ai.뀨끐(), 500, a.ai.뀻뀙());
            return ayuda;
        }
        /// <summary>
        /// Same pattern for vehicles, with its own table, filter piece and display column.
        /// </summary>
        public BuscadorHelper GetBusHelperVehiculosXTransporte(int idTran)
        {
            BuscadorHelper ayuda;
            if (idTran == 0)
                ayuda = GetBuscadorHelperXTabla(a.ai.뀨끴(), a.ai.끣(), null, a.ai.끣(), 500, a.ai.뀨끦());
            else
                ayuda = GetBuscadorHelperXTabla(a.ai.뀨끴(), a.ai.끣(), null, a.ai.뀨끎() + idTran.ToString() + a.ai.뀨끐(), 500, a.ai.뀨끦());
            return ayuda;
        }
        /// <summary>
        /// Generic lookup for the transport table, whose UseCaseABM_ (already set by
        /// GetBuscadorHelperXTabla) is overwritten with a different form's use case.
        /// </summary>
        public BuscadorHelper GetBusHelperTransportes()
        {
            BuscadorHelper ayuda = GetBuscadorHelperXTabla(a.ai.뀨뀸());
            ayuda.UseCaseABM_ = GetUseCase(a.ai.뀨끩(), a.ai.끣(), a.ai.끣(), false);
            return ayuda;
        }
        /// <summary>
        /// Single-column lookup over a fixed query. That column is key, display and only listed
        /// field, and ancho (default 300) becomes the width.
        /// </summary>
        public BuscadorHelper GetBusHelperTablasSistema(long ancho = 300)
        {
            BuscadorHelper Ayuda = new BuscadorHelper(EN);
            string strsql = a.ai.뀨뀫();
            string strind = a.ai.뀨끂();
            DataColumn dt = new DataColumn(a.ai.뀨끏());
            dt.ExtendedProperties.Add(a.ai.뀧끵(), 100);
            Ayuda.Campos_ = new List<DataColumn>() { dt };
            Ayuda.SQLSelect = strsql;
            Ayuda.SQLWhereFijo = strind;
            Ayuda.Ancho_ = ancho;
            Ayuda.CampoPK = a.ai.뀨끏();
            Ayuda.CampoAMostrar = a.ai.뀨끏();
            Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨끤());
            Ayuda.MuestraPK_ = false;
            return Ayuda;
        }
        public BuscadorHelper GetBusHelperCamposTablaSistema(string tabla, long ancho = 300)
        {
            BuscadorHelper Ayuda = new BuscadorHelper(EN);
            string strsql = a.ai.뀨뀃();
            // The table name is placed as given between two fixed pieces to form the fixed filter.
            string strind = a.ai.뀨뀄() + tabla + a.ai.꿿뀃();
            DataColumn dt = new DataColumn(a.ai.뀨뀕());
            dt.ExtendedProperties.Add(a.ai.뀧끵(), 100);
            Ayuda.Campos_ = new List<DataColumn>() { dt };
            Ayuda.SQLSelect = strsql;
            Ayuda.SQLWhereFijo = strind;
            Ayuda.SQLOrden = a.ai.뀨뀁();
            Ayuda.Ancho_ = ancho;
            Ayuda.CampoPK = a.ai.뀨뀕();
            Ayuda.CampoAMostrar = a.ai.뀨뀕();
            Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨꿷());
            Ayuda.MuestraPK_ = false;
            return Ayuda;
        }
        /// <summary>
        /// Account-plan lookup starting from a fixed base filter. CuentasTitulo false and
        /// SoloActivas true each append one more fixed condition, so with the defaults only the
        /// second is added.
        /// </summary>
        public BuscadorHelper GetBusHelperPlanCuentas(bool CuentasTitulo = true, bool SoloActivas = true)
        {
            BuscadorHelper Ayuda = new BuscadorHelper(EN)
            {
                CampoPK = a.ai.뀨뀡(),
                SQLSelect = a.ai.뀨뀠(),
                Campos_ = new List<DataColumn>(),
            };
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀨뀊(), Type.GetType(a.ai.뀟끦())));
            Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 30);
            Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨뀇());
            Ayuda.Campos_[0].Caption = a.ai.뀧끗();
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀨끣(), Type.GetType(a.ai.뀟끦())));
            Ayuda.Campos_[1].ExtendedProperties.Add(a.ai.뀧끵(), 70);
            Ayuda.Campos_[1].Caption = a.ai.뀨뀣();
            Ayuda.Campos_.Add(new DataColumn(a.ai.뀨뀡(), Type.GetType(a.ai.뀟끦())));
            Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀧끵(), 1);
            Ayuda.Campos_[2].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨뀹());
            Ayuda.Campos_[2].Caption = a.ai.뀨뀅();
            string where = a.ai.뀨뀢();
            if (!CuentasTitulo)
            {
                where += a.ai.뀨끲();
            }
            if (SoloActivas)
            {
                where += a.ai.뀨뀗();
            }
            Ayuda.CampoAMostrar = a.ai.꿶();
            Ayuda.CampoPK = a.ai.뀨뀡();
            Ayuda.SQLWhereFijo = where;
            Ayuda.SQLOrden = a.ai.뀨뀇();
            Ayuda.Ancho_ = 700;
            Ayuda.MuestraPK_ = false;
            Ayuda.UseCaseABM_ = GetUseCase(a.ai.뀨뀮(), a.ai.끣(), a.ai.끣(), false);
            return Ayuda;
        }
        /// <summary>
        /// Builds a lookup from comma-separated lists matched by position. CamposAConsultarYMostrar
        /// gives the columns; NombreCamposAMostrar and AnchoCamposAMostrar optionally give captions
        /// and widths. The select lists the upper-cased fields from the upper-cased view, and every
        /// column is given the same fixed type name.
        /// </summary>
        public BuscadorHelper GetBusHelperXVista(string nombreVista, string PrimaryKey, string CampoAMostrar,
            string CamposAConsultarYMostrar, string NombreCamposAMostrar = "",
            string AnchoCamposAMostrar = "", string Where = "", int AnchoBuscador = 500)
        {

            // Split does not trim entries, so "A, B" yields "A" and " B" and the second column
            // name keeps its leading space. The caption and width lists need at least as many
            // entries as the field list, or the indexing below throws.
            string[] Campos = CamposAConsultarYMostrar.Trim().Split(',');
            string[] CaptionOMostrarCampos = NombreCamposAMostrar.Trim().Split(',');
            string[] AnchoCampos = AnchoCamposAMostrar.Trim().Split(',');
            string strsql = a.ai.뀧뀡() + CamposAConsultarYMostrar.ToUpper() + a.ai.뀧뀠() + nombreVista.ToUpper() + a.ai.뀨뀈();


            BuscadorHelper Ayuda = new BuscadorHelper(EN)
            {
                CampoPK = PrimaryKey.ToUpper(),
                SQLSelect = strsql,
                SQLWhereFijo = Where,
                Campos_ = new List<DataColumn>(),
                Ancho_ = AnchoBuscador,
            };

            for (int i = 0; i < Campos.Length; i++)
            {
                Ayuda.Campos_.Add(new DataColumn(Campos[i].ToString().ToUpper(), Type.GetType(a.ai.끮끥())));
                // With no widths given, each column gets 100 divided by the column count in
                // integer division; 3 columns get 33 each. Given widths are stored as the split
                // strings, not numbers.
                if (!string.IsNullOrEmpty(AnchoCamposAMostrar))
                    Ayuda.Campos_[i].ExtendedProperties.Add(a.ai.뀧끵(), AnchoCampos[i]);
                else
                    Ayuda.Campos_[i].ExtendedProperties.Add(a.ai.뀧끵(), 100 / Campos.Count());
                // The second property is a fixed prefix followed by the upper-cased field name.
                Ayuda.Campos_[i].ExtendedProperties.Add(a.ai.뀾끉(), a.ai.뀨뀍() + Campos[i].ToString().ToUpper());
                if (!string.IsNullOrEmpty(NombreCamposAMostrar))
                    Ayuda.Campos_[i].Caption = CaptionOMostrarCampos[i].ToString();
                else
                    Ayuda.Campos_[i].Caption = Campos[i].ToString().ToUpper();

            }
            Ayuda.CampoAMostrar = CampoAMostrar.ToUpper();
            return Ayuda;
        }
        /// <summary>
        /// Generic lookup derived from the Tabla subclass named by sTabla. Its first primary-key
        /// column is the key, and one more column becomes the display column. Also sets the width,
        /// the order field, a use case, and a filter from Filtros or from sCustomWhere.
        /// </summary>
        public BuscadorHelper GetBuscadorHelperXTabla(string sTabla, string sCampo = "", Dictionary<string, object> Filtros = null, string sCustomWhere = "", int Ancho = 500, string CampoAMostrar = "", string CampoOrderBy = "")
        {
            BuscadorHelper Ayuda = new BuscadorHelper(EN);
            string tabla = sTabla.ToUpper();
            // The upper-cased name goes to Type.GetType without a namespace prefix. If it resolves
            // to no type, x is null, CreateInstance throws, and the empty catch absorbs it,
            // leaving tbl null.
            Type x = Type.GetType(tabla);
            Tabla tbl = null;
            try
            {
                tbl = (Tabla)Activator.CreateInstance(x, EN);
            }
            catch (Exception ex)
            {
            }
            string strind;
            // With no custom filter, the text starts from a fixed base and each Filtros entry
            // appends the joining piece, the key, a comparison piece and its value. A non-empty
            // sCustomWhere replaces all of this and Filtros is not read.
            if (string.IsNullOrEmpty(sCustomWhere))
            {
                strind = a.ai.뀨끝();
                if (Filtros != null)
                {
                    foreach (string key in Filtros.Keys)
                    {
                        strind += a.ai.뀾끭() + key + a.ai.뀄() + FuncionesComunes.NNString(Filtros[key]);
                    }
                }

            }
            else
            {
                strind = sCustomWhere;
            }
            // When tbl is null none of the fields below are set, and the descriptor carries only
            // its defaults and the use case.
            if (tbl != null)
            {
                // PrimaryKey[0] throws IndexOutOfRangeException for a table that declares no
                // primary key.
                Ayuda.CampoPK = tbl.PrimaryKey[0].ColumnName;
                // The list holds the table's own DataColumn objects, so the width properties added
                // here are written onto tbl's columns.
                Ayuda.Campos_ = new List<DataColumn>() { tbl.PrimaryKey[0] };
                Ayuda.Campos_[0].ExtendedProperties.Add(a.ai.뀧끵(), 30);
                Ayuda.SQLSelect = tbl.GetSelect(false);
                Ayuda.SQLWhereFijo = strind;
                Ayuda.SQLOrden = CampoOrderBy;
                Ayuda.Ancho_ = Ancho;
                if (!string.IsNullOrEmpty(CampoAMostrar))
                {
                    Ayuda.CampoAMostrar = CampoAMostrar;
                    // tbl.Columns[name] returns null for an unknown name, so a CampoAMostrar that
                    // is not a column of the table throws here.
                    tbl.Columns[CampoAMostrar].ExtendedProperties.Add(a.ai.뀧끵(), 70);
                    Ayuda.Campos_.Add(tbl.Columns[CampoAMostrar]);
                }
                else
                {
                    // Without CampoAMostrar, the first non-key column takes the display role if
                    // its type name equals the fixed text type name and, when sCampo is given, its
                    // name equals sCampo. If none matches, only the key column is listed and
                    // CampoAMostrar stays unset.
                    foreach (DataColumn columna in tbl.Columns)
                    {
                        if (columna.DataType.ToString() == a.ai.뀟끦())
                        {
                            if (columna.ColumnName != Ayuda.CampoPK)
                            {
                                if (string.IsNullOrEmpty(sCampo) || columna.ColumnName == sCampo)
                                {
                                    Ayuda.CampoAMostrar = columna.ColumnName;
                                    columna.ExtendedProperties.Add(a.ai.뀧끵(), 70);
                                    Ayuda.Campos_.Add(columna);
                                    break;
                                }
                            }
                        }
                    }
                }
                Ayuda.MuestraPK_ = false;
            }
            // One specific upper-cased table name gets a dedicated form's use case. Every other
            // name uses a generic form, with a fixed piece plus the upper-cased table name as
            // parameter.
            Ayuda.UseCaseABM_ = (sTabla.ToUpper() == a.ai.뀨꿻()) ? GetUseCase(a.ai.뀨끳(), a.ai.끣(), a.ai.끣(), false) : GetUseCase(a.ai.뀾뀩(), a.ai.뀨끟() + sTabla.ToUpper(), a.ai.끣(), false);

            return Ayuda;
        }
        /// <summary>
        /// The form name is queued through EN.AddParameter, not EN.DB, before the fixed query runs.
        /// </summary>
        public DataTable GetUseCasesByForm(string form)
        {
            string sql = a.ai.뀨뀑();
            EN.AddParameter(a.ai.뀧뀳(), form);
            return EN.Query(sql);
        }
        public string GetUseCase(string sForm, string sPar = "", string sCod = "", bool todos = false, string sCom = "")
        {
            EN.DB.AddParameter(a.ai.끮끔(), EN.Usuario.NUMERO_);
            EN.DB.AddParameter(a.ai.뀧뀳(), sForm.ToUpper().Trim());
            EN.DB.AddParameter(a.ai.뀨끭(), sPar.ToUpper().Trim());
            EN.DB.AddParameter(a.ai.끮뀽(), sCod.ToUpper().Trim());
            EN.DB.AddParameter(a.ai.뀨뀛(), sCom.ToUpper().Trim());
            string strind;
            if (!todos)
                strind = a.ai.뀨꿺();
            else
                strind = a.ai.뀨뀳();

            if (!string.IsNullOrEmpty(sPar)) strind += a.ai.뀨끇();
            if (!string.IsNullOrEmpty(sCod)) strind += a.ai.뀨끡();
            if (!string.IsNullOrEmpty(sCom)) strind += a.ai.뀨뀀();
            return EN.DB.GetString(strind);
        }
        /// <summary>
        /// Makes sCom start with a fixed prefix. A value already starting with it is only
        /// upper-cased and trimmed before being used as the parameter.
        /// </summary>
        public string GetFormNameFromCOM(string sCom)
        {
            if (!sCom.StartsWith(a.ai.끐()))
                sCom = a.ai.끐() + sCom.ToUpper().Trim();
            EN.DB.AddParameter(a.ai.뀨뀛(), sCom.ToUpper().Trim());
            string strsql = a.ai.뀨끔();
            return EN.DB.GetString(strsql);
        }


        /// <summary>
        /// Assembles report data: up to two image tables, the company row, then one table per
        /// layout type of sTabla for document id. When id is 0, it is looked up from the
        /// comprobante type, print style and code. An id not above 0 returns null, and any
        /// exception is rewrapped.
        /// </summary>
        public DataSet GetReportData(int id, short NumEstilo = 0, string sTabla = "", short nTipCom = 0, string sCodCom = "")
        {
            DataSet ds = new DataSet();
            try
            {
                // Each of two parameter records, when it loads, yields an image table. Its TEXTO1_
                // is upper-cased, trimmed and stripped of a fixed piece to form the query
                // parameter.
                if (EN.PH.Setear(a.ai.뀟뀟()))
                {
                    EN.DB.AddParameter(a.ai.뀂(), EN.PH.TEXTO1_.ToUpper().Trim().Replace(a.ai.뀟꿿(), a.ai.끣()));
                    IMAGENES ima = new IMAGENES(EN);
                    ima.Consultar(ima.dt, a.ai.뀨끢());
                    ima.dt.TableName = a.ai.뀨뀼();
                    ds.Tables.Add(ima.dt);
                }

                if (EN.PH.Setear(a.ai.뀟뀾()))
                {
                    EN.DB.AddParameter(a.ai.뀂(), EN.PH.TEXTO1_.ToUpper().Trim().Replace(a.ai.뀟꿿(), a.ai.끣()));
                    IMAGENES ima = new IMAGENES(EN);
                    ima.Consultar(ima.dt, a.ai.뀨끢());
                    ima.dt.TableName = a.ai.뀨뀱();
                    ds.Tables.Add(ima.dt);
                }

                // The company row is fetched for EN.Empresa.NUMERO_ under the same parameter name
                // the image queries used.
                EN.DB.AddParameter(a.ai.뀂(), EN.Empresa.NUMERO_);

                EMPRESAS emp = new EMPRESAS(EN);
                emp.Consultar(emp.dt, a.ai.뀨뀬());
                emp.dt.TableName = a.ai.뀨뀶();

                ds.Tables.Add(emp.dt);
                // A style number fills in sTabla and nTipCom from its ESTILOIMPRESION row when
                // either is missing; given values are kept otherwise.
                if (NumEstilo > 0 && (string.IsNullOrEmpty(sTabla) || nTipCom == 0))
                {
                    ESTILOIMPRESION estilo = new ESTILOIMPRESION(EN)
                    {
                        NUMERO_ = NumEstilo
                    };
                    estilo.Validar();
                    sTabla = estilo.TABLA_;
                    nTipCom = estilo.TIPCOM_;
                }
                string sql = a.ai.끣();
                if (id == 0)
                {
                    // Parameters are cleared and set fresh for the id lookup: comprobante type,
                    // style and code.
                    EN.DB.ClearAllParameters();
                    EN.DB.AddParameter(a.ai.뀂(), nTipCom);
                    EN.DB.AddParameter(a.ai.끮뀳(), NumEstilo);
                    EN.DB.AddParameter(a.ai.뀧뀴(), sCodCom);

                    // For this table with no style, one query is built, and nTipCom 4 or 5 add a
                    // fixed condition. With a style, the style query runs first. If it finds no
                    // id, a fallback query runs, skipping that condition when sCodCom equals a
                    // fixed code.
                    if (sTabla == a.ai.뀧뀼())
                    {
                        if (NumEstilo == 0)
                        {
                            sql = a.ai.뀨끚() + FuncionesComunes.NNString(FuncionesComunes.IIf(!string.IsNullOrEmpty(sCodCom), a.ai.뀨끒(), a.ai.끣()));
                            if (nTipCom == 4 || nTipCom == 5)
                            {
                                sql += a.ai.뀨끪();
                            }
                            sql += a.ai.뀨뀐();
                        }
                        else
                        {
                            sql = a.ai.뀨끕() + FuncionesComunes.NNString(FuncionesComunes.IIf(!string.IsNullOrEmpty(sCodCom), a.ai.뀨끵(), a.ai.끣()));
                            if (nTipCom == 4 || nTipCom == 5)
                            {
                                sql += a.ai.뀨끪();
                            }
                            sql += a.ai.뀨뀐();
                            id = EN.DB.GetNumber(sql);
                            if (id == 0)
                            {
                                sql = a.ai.뀨끚() + FuncionesComunes.NNString(FuncionesComunes.IIf(!string.IsNullOrEmpty(sCodCom), a.ai.뀨끵(), a.ai.끣()));
                                if (nTipCom == 4 || nTipCom == 5)
                                {
                                    if (sCodCom != a.ai.뀨끗())
                                    {
                                        sql += a.ai.뀨끪();
                                    }
                                }
                                sql += a.ai.뀨뀐();
                                id = EN.DB.GetNumber(sql);
                            }
                        }

                        // The last-built text is run once more and its result becomes id, so this
                        // final run is what decides id for this table.
                        id = EN.DB.GetNumber(sql);
                    }
                    else if (sTabla == a.ai.뀨끰())
                    {
                        sql = a.ai.뀨끨() + FuncionesComunes.NNString(FuncionesComunes.IIf(!string.IsNullOrEmpty(sCodCom), a.ai.뀨끒(), a.ai.끣())) + a.ai.뀨끓();
                        id = EN.DB.GetNumber(sql);
                    }
                    else if (sTabla == a.ai.뀨뀽())
                    {
                        sql = a.ai.뀨뀓() + FuncionesComunes.NNString(FuncionesComunes.IIf(!string.IsNullOrEmpty(sCodCom), a.ai.뀨끒(), a.ai.끣())) + a.ai.뀨끁();
                        id = EN.DB.GetNumber(sql);
                    }
                    else if (sTabla == a.ai.뀨끬())
                    {
                        sql = a.ai.뀨뀞() + FuncionesComunes.NNString(FuncionesComunes.IIf(!string.IsNullOrEmpty(sCodCom), a.ai.뀨끵(), a.ai.끣())) + a.ai.뀨뀉();
                        id = EN.DB.GetNumber(sql);
                    }
                }
                // With a positive id, the dataset is named after sTabla and the stored layout
                // types of sTabla are loaded.
                if (id > 0)
                {
                    ds.DataSetName = sTabla;
                    EN.DB.ClearAllParameters();
                    EN.DB.AddParameter(a.ai.뀂(), sTabla);
                    DataTable dtExistentes = EN.Query(a.ai.뀨꿾());
                    // VerificarTiposLayout creates or refreshes layout types the table lacks. When
                    // it wrote anything, the list is loaded again with a second query so the new
                    // rows are included.
                    if (VerificarTiposLayout(sTabla, dtExistentes))
                    {
                        EN.DB.ClearAllParameters();
                        EN.DB.AddParameter(a.ai.뀂(), sTabla);
                        dtExistentes = EN.Query(a.ai.뀨뀜());
                    }
                    DataTable dt0 = null;
                    EN.DB.ClearAllParameters();
                    EN.DB.AddParameter(a.ai.뀂(), id);
                    // Parameters are reset to just the id. A layout row is run when its flag
                    // column is 1, when nTipCom exceeds 2, or when its name contains either of two
                    // fixed pieces. The single | evaluates both Contains calls.
                    foreach (DataRow dr0 in dtExistentes.Rows)
                    {
                        if (FuncionesComunes.NNInt16(dr0[a.ai.뀨끈()]) == 1 || nTipCom > 2 ||
                            FuncionesComunes.NNString(dr0[a.ai.꿶()]).ToUpper().Contains(a.ai.뀨끧()) |
                            FuncionesComunes.NNString(dr0[a.ai.꿶()]).ToUpper().Contains(a.ai.뀨끙()))
                        {
                            // The row's stored query has a placeholder replaced by the name under
                            // which id was just queued.
                            dt0 = EN.Query(FuncionesComunes.NNString(dr0[a.ai.뀨뀙()]).Replace(a.ai.끥꿹(), a.ai.뀂()));
                            // The table is named after the row's trimmed name, with one fixed
                            // piece replaced.
                            dt0.TableName = FuncionesComunes.NNString(dr0[a.ai.꿶()]).Trim().Replace(a.ai.뀻끇(), a.ai.끥뀻());
                            // When the first result row has a specific value column but no column
                            // of the added name, that column is added. Row 0 alone gets
                            // ImporteEnLetras of the value, read through NNDecimal then NNDouble.
                            if (dt0.Rows.Count > 0 && dt0.Columns.Contains(a.ai.끥끮()) && !dt0.Columns.Contains(a.ai.끥뀟()))
                            {
                                dt0.Columns.Add(a.ai.끥뀟(), Type.GetType(a.ai.뀟끦()));
                                dt0.Rows[0][a.ai.끥뀟()] = FuncionesComunes.ImporteEnLetras(FuncionesComunes.NNDouble(FuncionesComunes.NNDecimal(dt0.Rows[0][a.ai.끥끮()])));
                            }
                            ds.Tables.Add(dt0);

                        }
                    }

                }
                else
                {
                    return null;
                }

            }
            catch (Exception ex)
            {
                // Any failure is rethrown under a fixed message, with the cause kept as the inner
                // exception.
                throw new Exception(a.ai.끥꿿(), ex);
            }
            return ds;
        }
        /// <summary>
        /// Saves a talonario in one transaction: NUMERO_ 0 inserts, any other value updates. It
        /// then syncs the numbering generator, the COMPROXTAL link to sCom and, for CONCAE_
        /// talonarios, a PARAMETROS record, then logs and commits. Any failure rolls back and
        /// throws with the err text.
        /// </summary>
        public bool GrabaTalonario(TALONARIOS talo, string sCom, string sLetra, string sTipCae = "")
        {
            string err = a.ai.끣();
            try
            {

                EN.DB.InicioTransaccion();
                string accion = a.ai.끣(), detalles = a.ai.끣();
                switch (talo.NUMERO_)
                {
                    case 0:
                        accion = a.ai.뀶(); detalles = a.ai.끥뀧() + talo.NOMBRE_;
                        if (!talo.Agregar(false, ref err))
                            throw new Exception(a.ai.끥뀾());
                        break;
                    default:
                        accion = a.ai.끔(); detalles = a.ai.끥뀨() + talo.NOMBRE_ + a.ai.끥끥() + talo.NUMTAL_.ToString() + a.ai.끥뀭() + sLetra;
                        if (!talo.Modificar(a.ai.끣(), ref err))
                            throw new Exception(a.ai.끥뀂());
                        break;
                }
                // The generator name is a fixed prefix plus the talonario number. It is created
                // when missing, then set to NUMTAL_.
                string geni = a.ai.꿿뀩() + talo.NUMERO_.ToString();
                if (!EN.DB.ExisteGenerador(geni))
                    EN.DB.CrearGenerador(geni);

                EN.DB.SetGenerator(geni, talo.NUMTAL_);

                COMPROXTAL cxt = new COMPROXTAL(EN);
                // With both sCom and sLetra, the link is updated with the letter when it
                // validates, otherwise inserted. With either one empty, links matching this
                // talonario and sCom are deleted through a where text built from both.
                if (!string.IsNullOrEmpty(sCom) && !string.IsNullOrEmpty(sLetra))
                {
                    cxt.COMPRO_ = sCom; cxt.TALONA_ = talo.NUMERO_;
                    if (cxt.Validar())
                    {
                        cxt.LETRA_ = sLetra;
                        if (!cxt.Modificar(a.ai.끣(), ref err))
                            throw new Exception(a.ai.끥뀌());
                    }
                    else
                    {
                        cxt.LETRA_ = sLetra;
                        if (!cxt.Agregar(false, ref err))
                            throw new Exception(a.ai.끥끣());
                    }
                }
                else
                    cxt.Eliminar(a.ai.끥뀣() + talo.NUMERO_.ToString() + a.ai.끥끆() + sCom + a.ai.끜(), false, ref err);
                //si es electronica guarda boca y tipo de CAE en PARAMETROS
                if (talo.CONCAE_)
                {
                    // An electronic talonario needs sTipCae; an empty one throws before any
                    // parameter is written, rolling back the whole save.
                    if (string.IsNullOrEmpty(sTipCae))
                        throw new Exception(a.ai.끥뀤());

                    detalles += a.ai.끥끄() + sTipCae;
                    // The parameter code is a fixed prefix plus BOCA_ formatted with a fixed
                    // format string.
                    string param = a.ai.끥끞() + talo.BOCA_.ToString(a.ai.끥끌());
                    PARAMETROS parm = new PARAMETROS(EN) { EMPRES_ = EN.Empresa.NUMERO_, CODIGO_ = param };
                    // ExtractValor splits sTipCae at a fixed separator. The first part goes to
                    // TEXTO1_, and what remains in sTipCae goes to TEXTO2_.
                    string pv = FuncionesComunes.ExtractValor(ref sTipCae, a.ai.끥꿸());
                    // An existing parameter record is updated; otherwise a new one is added, with
                    // a description built from the BOCA_ number.
                    if (parm.Validar())
                    {
                        parm.TEXTO1_ = pv;
                        parm.TEXTO2_ = sTipCae;
                        parm.Modificar(a.ai.끣(), ref err);
                    }
                    else
                    {

                        parm.DESCRI_ = a.ai.끥뀲() + talo.BOCA_.ToString(); parm.TEXTO1_ = pv; parm.TEXTO2_ = sTipCae;
                        parm.Agregar(false, ref err);
                    }

                }

                EN.GrabarLog(accion, detalles, 0);
                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                // Rolls back, writes the exception with sCom and sLetra to the log, then throws a
                // new exception whose message is err. err holds the error text written by the last
                // Agregar, Modificar or Eliminar call, and is empty if none wrote one.
                EN.DB.RollbackTransaccion();
                FuncionesComunes.WriteLog(ex, a.ai.끥뀒() + sCom + a.ai.끐() + sLetra);
                throw new Exception(err, ex);
            }
        }
        /// <summary>
        /// Deletes the talonario's link to sCom first, then the talonario, in one transaction. A
        /// failed delete throws, and the catch rolls back, logs and rethrows with err.
        /// </summary>
        public bool EliminarTalonario(TALONARIOS talo, string sCom)
        {
            string err = a.ai.끣();
            try
            {

                EN.DB.InicioTransaccion();

                COMPROXTAL cxt = new COMPROXTAL(EN)
                {
                    COMPRO_ = sCom,
                    TALONA_ = talo.NUMERO_,
                };
                if (!cxt.Eliminar(a.ai.끣(), false, ref err))
                    throw new Exception(a.ai.끥꿼() + sCom);
                if (!talo.Eliminar(a.ai.끣(), false, ref err))
                    throw new Exception(a.ai.끥뀪());

                EN.GrabarLog(a.ai.끥끅(), a.ai.끥끠() + talo.NOMBRE_, talo.NUMERO_);
                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                FuncionesComunes.WriteLog(ex, a.ai.끥끯() + sCom);
                throw new Exception(err, ex);
            }
        }
        /// <summary>
        /// Returns the number a fixed query finds for NroIntelli, through GetNumber.
        /// </summary>
        public int FindExportacionConvertida(short NroIntelli)
        {
            EN.DB.AddParameter(a.ai.뀂(), NroIntelli);
            string sql = a.ai.끥뀆();
            return EN.DB.GetNumber(sql);
        }
        /// <summary>
        /// Runs the caller's query text st with ten parameters queued first: two with the same
        /// fixed text, four set to 1, two set to the current time and two set to 0.
        /// </summary>
        public DataTable GetSTFields(string st)
        {
            EN.DB.AddParameter(a.ai.끥끊(), a.ai.끥끛());
            EN.DB.AddParameter(a.ai.끥뀝(), a.ai.끥끛());
            EN.DB.AddParameter(a.ai.끥뀿(), 1);
            EN.DB.AddParameter(a.ai.끥뀦(), 1);
            EN.DB.AddParameter(a.ai.끥뀯(), 1);
            EN.DB.AddParameter(a.ai.끥끋(), 1);
            EN.DB.AddParameter(a.ai.뀧끇(), FuncionesComunes.Now());
            EN.DB.AddParameter(a.ai.뀧끡(), FuncionesComunes.Now());
            EN.DB.AddParameter(a.ai.끥뀘(), 0);
            EN.DB.AddParameter(a.ai.끥끃(), 0);

            return EN.Query(st);
        }

        /// <summary>
        /// Imports cp as EN.DB parameters, then appends one condition per entry that names the key
        /// as both column and parameter. tbl.Consultar gets a null table and the built text; with
        /// cp null the text stays empty.
        /// </summary>
        public void ConsultarConFiltros(ref Tabla tbl, Dictionary<string, object> cp)
        {
            string qry = a.ai.끣();
            DataTable dto;
            if (cp != null)
            {
                EN.DB.ImportParameters(cp);
                foreach (KeyValuePair<string, object> kvp in cp)
                {
                    // For cp {"CUENTA": 5} the text gains a fixed piece, CUENTA, a second piece
                    // and CUENTA again, and parameter CUENTA holds 5.
                    qry += a.ai.끥끐() + kvp.Key + a.ai.끥뀥() + kvp.Key;
                }
            }
            dto = null;
            tbl.Consultar(dto, qry);
        }
        /// <summary>
        /// Chooses one query: a default, or one by article code, account, contable or nocon. Later
        /// checks overwrite earlier ones, so the last non-empty argument wins; codArt "A1" with
        /// NumCta 7 gives the account query.
        /// </summary>
        public DataTable ConsultarImagenes(string codArt = "", int NumCta = 0, int Contable = 0, int Nocon = 0)
        {
            DataTable dt = new DataTable();
            try
            {
                string strsql = a.ai.끥끉();

                if (!string.IsNullOrEmpty(codArt))
                    strsql = a.ai.끥뀚() + codArt.Replace("'", "''") + a.ai.끜();
                if (NumCta != 0)
                    strsql = a.ai.끥뀏() + NumCta.ToString();
                if (Contable != 0)
                    strsql = a.ai.끥끀() + Contable.ToString();
                if (Nocon != 0)
                    strsql = a.ai.끥꿽() + Nocon.ToString();

                dt = EN.Query(strsql);
            }

            catch (Exception ex)
            {
                throw new Exception(a.ai.끥끱(), ex);
            }
            return dt;
        }
        /// <summary>
        /// A rule from an Origen comprobante to a Destino; HayErrorEnReglas builds these and sets
        /// both codes.
        /// </summary>
        public class TRegla
        {
            public COMPROBANTES Origen;
            public COMPROBANTES Destino;
            public int Nivel;
        }
        /// <summary>
        /// Maps each listed report type to a template, a name and a description, then looks up the
        /// EXPORTACIONES row registered for that type. An existing row with an empty FASTRE_ gets
        /// the template saved; a missing row is created as a system report of this type. Returns
        /// the template text; an unlisted type leaves all three texts empty.
        /// </summary>
        public string GetReporteSistema(FuncionesComunes.EReportesSistema tipo)
        {
            EXPORTACIONES ex = new EXPORTACIONES(EN);
            string fsvtemp = a.ai.끣(), nom = a.ai.끣(), desc = a.ai.끣(), strFasTre = a.ai.끣();

            switch (tipo)
            {
                case FuncionesComunes.EReportesSistema.ListadoArticulos:
                    {
                        fsvtemp = a.ai.끥끖();
                        nom = a.ai.끥뀩();
                        desc = a.ai.끥끍();
                        break;
                    }
                case FuncionesComunes.EReportesSistema.ListadoCuentas:
                    {
                        fsvtemp = a.ai.끥끫();
                        nom = a.ai.끥뀵();
                        desc = a.ai.끥뀴();
                        break;
                    }
                case FuncionesComunes.EReportesSistema.ComprobanteVenta_GENERAL:
                    {
                        fsvtemp = a.ai.끥뀋();
                        nom = a.ai.끥뀎();
                        desc = a.ai.끥꿶();
                        break;
                    }
                case FuncionesComunes.EReportesSistema.ComprobantesCompra:
                    {
                        fsvtemp = a.ai.끥끘();
                        nom = a.ai.끥뀺();
                        desc = a.ai.끥뀷();
                        break;
                    }
                case FuncionesComunes.EReportesSistema.ComprobanteEntrega:
                    {
                        fsvtemp = a.ai.끥끑();
                        nom = a.ai.끥뀖();
                        desc = a.ai.끥뀔();
                        break;
                    }
                case FuncionesComunes.EReportesSistema.ComprobanteRemito:
                    {
                        fsvtemp = a.ai.끥끜();
                        nom = a.ai.끥뀰();
                        desc = a.ai.끥끴();
                        break;
                    }
                case FuncionesComunes.EReportesSistema.PedidosPreventista:
                    {
                        fsvtemp = a.ai.끥끦();
                        nom = a.ai.끥끎();
                        desc = a.ai.끥뀸();
                        break;
                    }
                case FuncionesComunes.EReportesSistema.PlanillasCargaCuentas:
                    {
                        fsvtemp = a.ai.끥끩();
                        nom = a.ai.끥뀫();
                        desc = a.ai.끥끂();
                        break;
                    }
                case FuncionesComunes.EReportesSistema.ChequesTerceroResumen:
                    {
                        fsvtemp = a.ai.끥끏();
                        nom = a.ai.끥끤();
                        desc = a.ai.끥뀃();
                        break;
                    }
                case FuncionesComunes.EReportesSistema.OrdenesCompraPendientes:
                    {
                        fsvtemp = a.ai.끥뀄();
                        nom = a.ai.끥뀕();
                        desc = a.ai.끥뀁();
                        break;
                    }
            }

            try
            {
                // The row number comes from a query with the type's integer value spliced in,
                // converted through NNInt32.
                ex.NUMERO_ = FuncionesComunes.NNInt32(EN.DB.GetString(a.ai.끥꿷() + ((int)tipo).ToString() + a.ai.끥뀡()));

                // Validar tells whether that number names an existing row, which decides between
                // updating and adding.
                bool creado = ex.Validar();
                if (creado)
                {
                    strFasTre = ex.FASTRE_;
                    if (string.IsNullOrEmpty(strFasTre))
                    {
                        strFasTre = fsvtemp;
                        ex.FASTRE_ = strFasTre;
                        ex.Modificar();
                    }
                }
                else
                {
                    if (!creado)
                    {
                        strFasTre = fsvtemp;
                        ex.NOMBRE_ = nom;
                        ex.DESCRI_ = desc;
                        ex.FASTRE_ = strFasTre;
                        ex.SISTEMA_ = true;
                        ex.TIPREP_ = (int)tipo;
                        ex.Agregar();
                    }
                }
            }
            catch (Exception ex2)
            {
                throw new Exception(a.ai.끥뀠(), ex2);
            }
            return strFasTre;
        }

        /// <summary>
        /// True when the rule record loads and its TEXTO1_ has non-blank text; the rules themselves
        /// are not checked here.
        /// </summary>
        public bool HayReglas()
        {
            return EN.PH.Setear(a.ai.끥뀊()) && !string.IsNullOrEmpty(EN.PH.TEXTO1_.Trim());
        }
        public bool HayErrorEnReglas()
        {
            string strErr = string.Empty;
            return HayErrorEnReglas(ref strErr);
        }
        /// <summary>
        /// Parses the rule record's TEXTO1_ into lReglas, then arranges mNiveles level by level.
        /// Returns true with sErr describing the first problem found, or false when the whole chain
        /// is valid.
        /// </summary>
        public bool HayErrorEnReglas(ref string sErr)
        {
            if (lReglas == null)
                lReglas = new List<TRegla>();
            else
                lReglas.Clear();
            if (EN.PH.Setear(a.ai.끥뀊()) && !string.IsNullOrEmpty(EN.PH.TEXTO1_.Trim()))
            {
                string texto = EN.PH.TEXTO1_;
                // Groups are split on ';'. A text ending in ';' leaves an empty last group, which
                // fails the next test and is reported.
                foreach (string g in texto.Split(';'))
                {
                    // Each group must contain the separator piece and be exactly eight characters
                    // after trimming. The code on each side is then taken by ExtractValor, trimmed
                    // and upper-cased.
                    if (g.Contains(a.ai.끥뀇()) && g.Trim().Length == 8)
                    {
                        string gg = g;
                        TRegla r = new TRegla()
                        {
                            Origen = new COMPROBANTES(EN) { CODIGO_ = FuncionesComunes.ExtractValor(ref gg, a.ai.끥뀇()).Trim().ToUpper() },
                            Destino = new COMPROBANTES(EN) { CODIGO_ = FuncionesComunes.ExtractValor(ref gg, a.ai.끥뀇()).Trim().ToUpper() }
                        };
                        // Both codes must validate as COMPROBANTES, and neither may have a TIPO_
                        // above 2.
                        if (!r.Origen.Validar()) { sErr = a.ai.끥뀢() + r.Origen.CODIGO_ + a.ai.꿿뀁(); return true; }
                        if (!r.Destino.Validar()) { sErr = a.ai.끥뀢() + r.Destino.CODIGO_ + a.ai.꿿뀁(); return true; }
                        if (r.Origen.TIPO_ > 2 || r.Destino.TIPO_ > 2)
                        {
                            sErr = a.ai.끥뀹() + g + a.ai.끥끲(); return true;
                        }
                        if (lReglas.Contains(r)) { sErr = a.ai.끥뀹() + g + a.ai.끥뀗(); return true; }
                        // A rule from a code to itself is rejected. So is one that reverses an
                        // earlier rule, e.g. B to A after A to B.
                        if (r.Origen.CODIGO_ == r.Destino.CODIGO_) { sErr = a.ai.끥뀮() + g; return true; }
                        foreach (TRegla tr in lReglas)
                        {
                            if (tr.Origen.CODIGO_ == r.Destino.CODIGO_ && tr.Destino.CODIGO_ == r.Origen.CODIGO_)
                            {
                                sErr = a.ai.끥뀹() + g + a.ai.끥뀈(); return true;
                            }
                        }
                        lReglas.Add(r);
                    }
                    else
                    {
                        sErr = a.ai.끥뀹() + g + a.ai.끥뀅(); return true;
                    }
                }
                // Level 0 holds the rules whose origin is no rule's destination, i.e. the chain
                // starts. If there are none, every origin is also a destination and the chain is
                // reported as faulty.
                Array.Resize(ref mNiveles, 1);
                mNiveles[0] = new List<TRegla>();
                foreach (TRegla r in lReglas)
                    if (!TieneDestino(r.Origen.CODIGO_)) mNiveles[0].Add(r);
                if (mNiveles[0].Count == 0) { sErr = a.ai.끥뀍(); return true; }
                int x = 0;
                // Each new level takes, for every rule in the previous level, the rule starting at
                // its destination. It reports an error if that rule's destination is an origin in
                // an earlier level. The loop stops once a level comes out empty or level 21 is
                // built. For A to B and B to C: level 0 is [A to B], level 1 is [B to C], level 2
                // is empty and ends the loop.
                do
                {
                    x = x + 1;
                    Array.Resize(ref mNiveles, x + 1);
                    mNiveles[x] = new List<TRegla>();

                    foreach (TRegla t in mNiveles[x - 1])
                    {
                        TRegla s = GetSiguiente(t.Destino.CODIGO_);
                        if (s != null)
                        {
                            if (EstaEnNivelAnterior(s, x)) { sErr = a.ai.끥끝() + s.Origen.CODIGO_ + a.ai.끥뀇() + s.Destino.CODIGO_ + a.ai.끥꿻(); return true; }
                            else
                                mNiveles[x].Add(s);
                        }
                    }

                } while (mNiveles[x].Count != 0 && x <= 20);

            }
            else
            { sErr = a.ai.끥끳(); return true; }
            return false;
        }
        /// <summary>
        /// True when any parsed rule ends at cod.
        /// </summary>
        private bool TieneDestino(string cod)
        {
            foreach (TRegla r in lReglas)
            {
                if (r.Destino.CODIGO_ == cod) return true;
            }
            return false;
        }
        /// <summary>
        /// Returns the first rule in lReglas starting at cod. When several share an origin, only
        /// that first one is followed.
        /// </summary>
        private TRegla GetSiguiente(string cod)
        {
            foreach (TRegla r in lReglas)
            {
                if (r.Origen.CODIGO_ == cod)
                    return r;
            }
            return null;
        }
        /// <summary>
        /// Scans levels nivel-1 down to 0 for a rule whose origin equals reg's destination.
        /// </summary>
        private bool EstaEnNivelAnterior(TRegla reg, int nivel)
        {
            for (int i = nivel - 1; i >= 0; i--)
            {
                foreach (TRegla tr in mNiveles[i])
                {
                    if (reg.Destino.CODIGO_ == tr.Origen.CODIGO_)
                        return true;
                }
            }
            return false;
        }
        /// <summary>
        /// Collects rows for account nCta from every origin comprobante that has a rule ending in
        /// sCom, merging the per-origin results into one table. Returns null when the rule record
        /// does not load or no origin was queried.
        /// </summary>
        public DataTable GetReglas(int nCta, string sCom, string estado = "", bool ConStk = false, short DepoStk = 0,
            int IDComproRegla = 0, bool SoloPreparado = false, bool Descompromete = false, bool PasaSoloHijos = false, bool SoloNoVencidos = false)
        {
            DataTable dt = null;
            if (EN.PH.Setear(a.ai.끥뀊()))
            {
                // NUMER1_ and NUMER2_ give the ids used in the origin and destination query texts;
                // 90 replaces either one when it is zero.
                int IDComproOrigen = FuncionesComunes.NNInt32(EN.PH.NUMER1_);
                if (IDComproOrigen == 0) IDComproOrigen = 90;

                int IDComproDestino = FuncionesComunes.NNInt32(EN.PH.NUMER2_);
                if (IDComproDestino == 0) IDComproDestino = 90;

                string texto = EN.PH.TEXTO1_;

                // The two query texts embed the flags and numbers directly. The IIf results are
                // turned into text with ToString. estado and SoloNoVencidos add their conditions
                // only when set.
                string sqlTodos = a.ai.끥끟() + IDComproRegla.ToString() + a.ai.끥뀑() + IDComproDestino.ToString()
                    + a.ai.끥끭() + DepoStk.ToString() + a.ai.끥뀛() + FuncionesComunes.IIf(Descompromete, a.ai.뀻뀼(), a.ai.뀻뀱()).ToString() + a.ai.끥꿺()
                    + FuncionesComunes.NNString(FuncionesComunes.IIf(!string.IsNullOrEmpty(estado), a.ai.끥뀳(), a.ai.끣()))
                    + FuncionesComunes.NNString(FuncionesComunes.IIf(SoloNoVencidos, a.ai.끥끇(), a.ai.끣()));

                string sql = a.ai.끥끡() + IDComproRegla.ToString() + a.ai.끥뀑() + IDComproOrigen.ToString()
                    + a.ai.끥뀀() + DepoStk.ToString() + a.ai.뀟뀂() + FuncionesComunes.IIf(ConStk, a.ai.뀻뀼(), a.ai.뀻뀱()).ToString()
                    + a.ai.끥끔() + FuncionesComunes.IIf(SoloPreparado, a.ai.뀻뀼(), a.ai.뀻뀱()).ToString()
                    + a.ai.뀟뀂() + FuncionesComunes.IIf(Descompromete, a.ai.뀻뀼(), a.ai.뀻뀱()).ToString()
                    + a.ai.끥끢() + FuncionesComunes.IIf(PasaSoloHijos, a.ai.끥뀼(), a.ai.끥뀱()).ToString()
                    + FuncionesComunes.NNString(FuncionesComunes.IIf(!string.IsNullOrEmpty(estado), a.ai.끥뀬(), a.ai.끣()))
                    + FuncionesComunes.NNString(FuncionesComunes.IIf(SoloNoVencidos, a.ai.끥끇(), a.ai.끣()));

                // nCta and estado are queued once before the loop; each pass below queues only the
                // origin code.
                EN.DB.AddParameter(a.ai.뀂(), nCta);
                EN.DB.AddParameter(a.ai.끥뀶(), estado);

                List<string> lis = new List<string>();
                try
                {
                    // ExtractValor consumes texto entry by entry. A pending cancellation on
                    // EN.Worker throws, and a busy worker gets a progress message naming the
                    // entry.
                    while (!string.IsNullOrEmpty(texto))
                    {
                        if (EN.Worker != null)
                            if (EN.Worker.CancellationPending)
                                throw new Exception(a.ai.끥끰());
                        string v = FuncionesComunes.ExtractValor(ref texto);
                        if (EN.Worker != null)
                            if (EN.Worker.IsBusy)
                                EN.Worker.ReportProgress(0, (a.ai.끥뀽() + v + a.ai.뀟끓()));
                        // An entry counts when its last three characters equal sCom; its first
                        // three are the origin code. With sCom "FAC", an entry starting "PED" and
                        // ending "FAC" queries origin "PED".
                        if (FuncionesComunes.Right(v, 3) == sCom)
                        {
                            string vv = FuncionesComunes.Left(v, 3);
                            // lis holds origins already handled, so an origin named in several
                            // entries is queried only once.
                            if (!lis.Contains(vv))
                            {
                                lis.Add(vv);
                                COMPROBANTES cmp = new COMPROBANTES(EN)
                                {
                                    CODIGO_ = vv,
                                };
                                if (cmp.Validar())
                                {
                                    EN.DB.AddParameter(a.ai.끮뀳(), vv);
                                    string csql = null;
                                    // Origins whose TABLA_ is one fixed table use sqlTodos; every
                                    // other origin uses sql.
                                    if (cmp.TABLA_ == a.ai.뀧뀼())
                                        csql = sqlTodos;
                                    else
                                        csql = sql;

                                    DataTable dtSum = EN.Query(csql);

                                    // The first result is copied to form the table; later results
                                    // are imported row by row into it.
                                    if (dt == null)
                                        dt = dtSum.Copy();
                                    else
                                    {
                                        foreach (DataRow dr in dtSum.Rows)
                                            dt.ImportRow(dr);
                                    }
                                }
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Any failure, including the cancellation thrown above, is rethrown under a
                    // fixed message.
                    throw new Exception(a.ai.끥끬(), ex);
                }
            }
            return dt;
        }
        /// <summary>
        /// Compares the expected layout types of sTabla, from GetTiposLayoutBase, with dtExistentes
        /// by name. A missing type is created, and an existing one whose size column is empty gets
        /// its query text regenerated. Returns true when anything was written, so the caller
        /// reloads.
        /// </summary>
        public bool VerificarTiposLayout(string sTabla, DataTable dtExistentes)
        {
            bool res = false;
            TIPOSLAYOUT tip = new TIPOSLAYOUT(EN);
            DataTable dtBase = GetTiposLayoutBase(sTabla);
            foreach (DataRow dr in dtBase.Rows)
            {
                bool existe = false;
                bool tieneTamanio = false;
                // tip.NUMERO_ takes the number of the matching row; with duplicate names the last
                // match sets it. tieneTamanio turns true if any match has a size value.
                foreach (DataRow dr1 in dtExistentes.Rows)
                {
                    if (FuncionesComunes.NNString(dr[a.ai.뀻뀙()]) == FuncionesComunes.NNString(dr1[a.ai.뀻뀙()]))
                    {
                        existe = true;
                        tip.NUMERO_ = FuncionesComunes.NNInt16(dr1[a.ai.뀀()]);
                        if (!string.IsNullOrEmpty(FuncionesComunes.NNString(dr1[a.ai.끥끚()])))
                            tieneTamanio = true;
                    }
                }
                if (!existe) { GenerarTipoLayout(sTabla, FuncionesComunes.NNString(dr[a.ai.뀻뀙()])); res = true; }
                else
                {
                    if (!tieneTamanio)
                    {
                        // Regeneration proceeds only when the matched row validates.
                        if (tip.Validar())
                        {
                            GenerarTipoLayout(sTabla, FuncionesComunes.NNString(dr[a.ai.뀻뀙()]), tip);
                            res = true;
                        }
                    }
                }
            }
            return res;
        }
        /// <summary>
        /// Sets SENSQL_ for a layout type from the fixed text matching sTabla and sNombreTipo. With
        /// no tipoLayout given, a new one is created and inserted; otherwise the given one is
        /// updated. An unmatched name leaves SENSQL_ as it was.
        /// </summary>
        public void GenerarTipoLayout(string sTabla, string sNombreTipo, TIPOSLAYOUT tipoLayout = null)
        {
            string strErr = a.ai.끣();
            bool HazAgrega = false;
            try
            {
                if (tipoLayout == null)
                {
                    tipoLayout = new TIPOSLAYOUT(EN)
                    {
                        TABLA_ = sTabla,
                        NOMBRE_ = sNombreTipo,
                    };
                    HazAgrega = true;
                }
                // The names checked for each table are the ones GetTiposLayoutBase lists: eight,
                // two, three and two.
                if (sTabla == a.ai.뀧뀼())
                {
                    if (sNombreTipo == a.ai.끥끒())
                        tipoLayout.SENSQL_ = a.ai.끥끓();
                    else if (sNombreTipo == a.ai.끥끪())
                        tipoLayout.SENSQL_ = a.ai.끥뀓();
                    else if (sNombreTipo == a.ai.끥뀐())
                        tipoLayout.SENSQL_ = a.ai.끥끁();
                    else if (sNombreTipo == a.ai.끥끕())
                        tipoLayout.SENSQL_ = a.ai.끥뀞();
                    else if (sNombreTipo == a.ai.뀡())
                        tipoLayout.SENSQL_ = a.ai.끥뀉();
                    else if (sNombreTipo == a.ai.끥끵())
                        tipoLayout.SENSQL_ = a.ai.끥꿾();
                    else if (sNombreTipo == a.ai.끥끗())
                        tipoLayout.SENSQL_ = a.ai.끥뀜();
                    else if (sNombreTipo == a.ai.끥끨())
                        tipoLayout.SENSQL_ = a.ai.끥끈();
                }
                else if (sTabla == a.ai.뀨끰())
                {
                    if (sNombreTipo == a.ai.끥끒())
                        tipoLayout.SENSQL_ = a.ai.끥끙();
                    else if (sNombreTipo == a.ai.끥끧())
                        tipoLayout.SENSQL_ = a.ai.끥뀙();
                }
                else if (sTabla == a.ai.뀨끬())
                {
                    if (sNombreTipo == a.ai.끥끒())
                        tipoLayout.SENSQL_ = a.ai.뀭뀻();
                    else if (sNombreTipo == a.ai.뀡())
                        tipoLayout.SENSQL_ = a.ai.뀭끮();
                    else if (sNombreTipo == a.ai.뀭꿹())
                        tipoLayout.SENSQL_ = a.ai.뀭뀟();
                }
                else if (sTabla == a.ai.뀨뀽())
                {
                    if (sNombreTipo == a.ai.끥끒())
                        tipoLayout.SENSQL_ = a.ai.뀭뀧();
                    else if (sNombreTipo == a.ai.뀭꿿())
                        tipoLayout.SENSQL_ = a.ai.뀭뀾();
                }
                // HazAgrega is true only when this call created the object, so a passed-in type is
                // always updated, never inserted.
                if (HazAgrega)
                {
                    if (!tipoLayout.Agregar(false, ref strErr))
                    {
                        throw new Exception(a.ai.뀭뀨() + strErr);
                    }
                }
                else
                {
                    if (!tipoLayout.Modificar(a.ai.끣(), ref strErr))
                    {
                        throw new Exception(a.ai.뀭뀨() + strErr);
                    }
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// Builds an in-memory list of expected layout types for sTabla, with a table column and a
        /// name column. An unknown table gives an empty list with both columns.
        /// </summary>
        public DataTable GetTiposLayoutBase(string sTabla)
        {
            DataTable dt = new DataTable();
            dt.Columns.Add(a.ai.뀨끏(), Type.GetType(a.ai.뀟끦()));
            dt.Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
            // This first row is never added; each entry below creates its own.
            DataRow dr = dt.NewRow();

            if (sTabla == a.ai.뀧뀼())
            {
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀧뀼();
                dr[a.ai.뀻뀙()] = a.ai.끥끒();
                dt.Rows.Add(dr);
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀧뀼();
                dr[a.ai.뀻뀙()] = a.ai.끥끪();
                dt.Rows.Add(dr);
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀧뀼();
                dr[a.ai.뀻뀙()] = a.ai.끥뀐();
                dt.Rows.Add(dr);
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀧뀼();
                dr[a.ai.뀻뀙()] = a.ai.끥끕();
                dt.Rows.Add(dr);
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀧뀼();
                dr[a.ai.뀻뀙()] = a.ai.뀡();
                dt.Rows.Add(dr);
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀧뀼();
                dr[a.ai.뀻뀙()] = a.ai.끥끵();
                dt.Rows.Add(dr);
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀧뀼();
                dr[a.ai.뀻뀙()] = a.ai.끥끗();
                dt.Rows.Add(dr);
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀧뀼();
                dr[a.ai.뀻뀙()] = a.ai.끥끨();
                dt.Rows.Add(dr);
            }
            else if (sTabla == a.ai.뀨끰())
            {
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀨끰();
                dr[a.ai.뀻뀙()] = a.ai.끥끒();
                dt.Rows.Add(dr);
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀨끰();
                dr[a.ai.뀻뀙()] = a.ai.끥끧();
                dt.Rows.Add(dr);
            }
            else if (sTabla == a.ai.뀨끬())
            {
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀨끬();
                dr[a.ai.뀻뀙()] = a.ai.끥끒();
                dt.Rows.Add(dr);
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀨끬();
                dr[a.ai.뀻뀙()] = a.ai.뀡();
                dt.Rows.Add(dr);
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀨끬();
                dr[a.ai.뀻뀙()] = a.ai.뀭꿹();
                dt.Rows.Add(dr);
            }
            else if (sTabla == a.ai.뀨뀽())
            {
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀨뀽();
                dr[a.ai.뀻뀙()] = a.ai.끥끒();
                dt.Rows.Add(dr);
                dr = dt.NewRow();
                dr[a.ai.뀨끏()] = a.ai.뀨뀽();
                dr[a.ai.뀻뀙()] = a.ai.뀭꿿();
                dt.Rows.Add(dr);
            }
            return dt;
        }
        /// <summary>
        /// Runs each row's stored query and adds the result under the row's name column. The first
        /// failure aborts and is rethrown under a fixed message.
        /// </summary>
        public DataSet GetMainReportDataSet(DataTable dtDetExportaciones)
        {
            DataSet ds = new DataSet();
            try
            {
                foreach (DataRow dr in dtDetExportaciones.Rows)
                {
                    DataTable dt = EN.Query(FuncionesComunes.NNString(dr[a.ai.뀭끥()]));
                    dt.TableName = FuncionesComunes.NNString(dr[a.ai.뀻뀙()]);
                    ds.Tables.Add(dt);
                }
            }
            catch (Exception ex)
            {
                throw new Exception(a.ai.뀭뀭(), ex);
            }
            return ds;
        }
        /// <summary>
        /// ConTodos chooses between two fixed queries over the group's users; parameters are
        /// cleared first so only the group number is bound.
        /// </summary>
        public DataTable ConsultarUsuariosGrupo(int NumGrupo, bool ConTodos = true)
        {
            DataTable dt = new DataTable();
            try
            {
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter(a.ai.뀭뀂(), NumGrupo);
                string sql;
                if (ConTodos)
                    sql = a.ai.뀭뀌();
                else
                    sql = a.ai.뀭끣();
                dt = EN.Query(sql);
            }
            catch (Exception ex)
            {
                throw new Exception(a.ai.뀭뀣(), ex);
            }
            return dt;
        }
        public DataTable ConsultarGruposUsuario(int NumUsu)
        {
            DataTable dt = new DataTable();
            try
            {
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter(a.ai.뀭끆(), NumUsu);
                string sql = a.ai.뀭뀤();
                dt = EN.Query(sql);
            }
            catch (Exception ex)
            {
                throw new Exception(a.ai.뀭뀣(), ex);
            }
            return dt;
        }
        public DataTable ConsultarArbolPermisos()
        {
            DataTable dt = new DataTable();
            try
            {
                string sql = a.ai.뀭끄();
                dt = EN.Query(sql);
            }
            catch (Exception ex)
            {
                throw new Exception(a.ai.뀭끞(), ex);
            }
            return dt;
        }
        /// <summary>
        /// esGrupo maps to 1, otherwise 2, queued as a second parameter next to the number.
        /// </summary>
        public DataTable ConsultarPermisos(int Numero, bool esGrupo)
        {
            DataTable dt = new DataTable();
            try
            {
                int TipoPermiso;
                if (esGrupo)
                    TipoPermiso = 1;
                else
                    TipoPermiso = 2;
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter(a.ai.뀭끌(), Numero);
                EN.DB.AddParameter(a.ai.뀒(), TipoPermiso);
                string sql = a.ai.뀭꿸();
                dt = EN.Query(sql);
            }
            catch (Exception ex)
            {
                throw new Exception(a.ai.뀭뀲(), ex);
            }
            return dt;
        }
        /// <summary>
        /// Reconciles group membership from dtUsuarios in one transaction. A user who belongs but
        /// has flag 0 is removed; one who does not belong but has flag 1 is added. Every other
        /// combination is left as it is.
        /// </summary>
        public void ModificarUsuariosGrupo(int NumGru, DataTable dtUsuarios)
        {
            try
            {
                EN.DB.InicioTransaccion();
                // One USUXGRU object is reused for all rows; only USUARI_ changes per row.
                USUXGRU usug = new USUXGRU(EN)
                {
                    GRUPO_ = FuncionesComunes.NNInt16(NumGru)
                };
                foreach (DataRow dr in dtUsuarios.Rows)
                {
                    usug.USUARI_ = FuncionesComunes.NNInt16(dr[a.ai.뀀()]);
                    if (usug.Validar())
                    {
                        if (FuncionesComunes.NNInt16(dr[a.ai.뀭뀒()]) == 0)
                            usug.Eliminar();
                    }
                    else
                    {
                        if (FuncionesComunes.NNInt16(dr[a.ai.뀭뀒()]) == 1)
                            usug.Agregar();
                    }
                }
                EN.DB.FinTransaccion();
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                throw new Exception(a.ai.뀭꿼(), ex);
            }
        }
        /// <summary>
        /// Runs a fixed query with the user number and returns true if it did not throw.
        /// </summary>
        public bool QuitarPermisosUsuario(int NumUsu)
        {
            bool res;
            try
            {
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter(a.ai.뀭끆(), NumUsu);
                string sql = a.ai.뀭뀪();
                var r = EN.Query(sql);
                res = true;
            }
            catch (Exception ex)
            {
                throw new Exception(a.ai.뀭끅(), ex);
            }
            return res;
        }
        /// <summary>
        /// Writes one PERUSUARIOS row per permission row, updating an existing row or inserting a
        /// new one. HABILI_ is true for any non-zero state, so disabled permissions stay stored as
        /// disabled, unlike the group version.
        /// </summary>
        public bool GrabarPermisosUsuario(short NumUsu, DataTable dtPermisos)
        {
            bool res = false;
            PERUSUARIOS per = new PERUSUARIOS(EN);
            USUARIOS usu = new USUARIOS(EN);
            string err = a.ai.끣();
            try
            {
                EN.DB.InicioTransaccion();
                usu.NUMERO_ = NumUsu;
                if (!usu.Validar())
                {
                    throw new Exception(a.ai.뀭끠());
                }
                foreach (DataRow dr in dtPermisos.Rows)
                {
                    per.USUARI_ = NumUsu;
                    per.CASOUS_ = FuncionesComunes.NNString(dr[a.ai.뀃()]);
                    int Estado = FuncionesComunes.NNInt32(dr[a.ai.끮끙()]);
                    // IIf returns object; NNBoolean turns it back into bool, so state 2 gives true
                    // and 0 gives false.
                    per.HABILI_ = FuncionesComunes.NNBoolean(FuncionesComunes.IIf(Estado == 0, false, true));

                    if (per.YaExiste())
                    {
                        if (!per.Modificar(a.ai.끣(), ref err))
                        {
                            throw new Exception(a.ai.뀭끯() + err);
                        }
                    }
                    else
                    {
                        if (!per.Agregar(false, ref err))
                        {
                            throw new Exception(a.ai.뀭끯() + err);
                        }
                    }
                }
                EN.DB.FinTransaccion();
                res = true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                throw new Exception(a.ai.뀭뀆(), ex);
            }
            return res;
        }
        /// <summary>
        /// Group permissions are kept by presence: an existing row with state 0 is deleted, and a
        /// missing row with state 1 is added. Other states and combinations change nothing.
        /// </summary>
        public bool GrabarPermisosGrupo(short NumGru, DataTable dtPermisos)
        {
            bool res = false;
            PERGRUPO grup = new PERGRUPO(EN);
            GRUPOS gr = new GRUPOS(EN);
            string err = a.ai.끣();
            try
            {
                EN.DB.InicioTransaccion();
                gr.NUMERO_ = NumGru;
                if (!gr.Validar())
                {
                    throw new Exception(a.ai.뀭끊());
                }
                foreach (DataRow dr in dtPermisos.Rows)
                {
                    grup.GRUPO_ = NumGru;
                    grup.CASOUS_ = FuncionesComunes.NNString(dr[a.ai.뀃()]);
                    int Estado = FuncionesComunes.NNInt32(dr[a.ai.끮끙()]);

                    if (grup.YaExiste())
                    {
                        if (Estado == 0)
                        {
                            if (!grup.Eliminar(a.ai.끣(), false, ref err))
                            {
                                throw new Exception(a.ai.뀭끛() + err);
                            }
                        }
                    }
                    else
                    {
                        if (Estado == 1)
                        {
                            if (!grup.Agregar(false, ref err))
                            {
                                throw new Exception(a.ai.뀭뀝() + err);
                            }
                        }
                    }
                }
                EN.DB.FinTransaccion();
                res = true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                throw new Exception(a.ai.뀭뀆(), ex);
            }
            return res;
        }
        public DataTable ConsultarOfertas()
        {
            DataTable res = new DataTable();
            try
            {
                string sql = a.ai.뀭뀿();
                res = EN.Query(sql);
            }
            catch (Exception ex)
            {
                throw new Exception(a.ai.뀭뀦(), ex);
            }
            return res;
        }
        public DataTable ConsultarDetalleOfertas(int n)
        {
            DataTable res = new DataTable();
            try
            {
                // The offer number is spliced into the query text rather than passed as a
                // parameter.
                string sql = a.ai.뀭뀯() + n.ToString();
                res = EN.Query(sql);
            }
            catch (Exception ex)
            {
               throw new Exception(a.ai.뀭끋(), ex);
            }
            return res;
        }
        /// <summary>
        /// Updates an offer and replaces its detail in one transaction. All detail rows for its
        /// number are deleted, then each detoferta row is inserted with NUMINT_ 0. The log line
        /// repeats the offer number once per row.
        /// </summary>
        public bool ModificarOferta(OFERTA oferta, DataTable detoferta)
        {
            string error = a.ai.끣();
            bool r;
            try
            {
                EN.DB.InicioTransaccion();
                string detalles = a.ai.뀭뀘() + oferta.TableName;
                if (!oferta.Modificar(a.ai.끣(), ref error))
                {
                    throw new Exception(a.ai.뀭끃() + error);
                }
                DETOFERTA det = new DETOFERTA(EN);
                if (!det.Eliminar(a.ai.뀭끐() + oferta.NUMERO_.ToString(), false, ref error))
                {
                    throw new Exception(a.ai.뀭뀥() + error);
                }
                if (detoferta.Rows.Count > 0)
                {
                    detalles += a.ai.뀸() + det.TableName + a.ai.뀭끉();
                    foreach (DataRow dr in detoferta.Rows)
                    {
                        // The one DETOFERTA object is reused, so NUMINT_ is reset to 0 on every
                        // pass.
                        det.NUMINT_ = 0;
                        det.NUMOFE_ = oferta.NUMERO_;
                        det.CODART_ = FuncionesComunes.NNString(dr[a.ai.뀭뀚()]);
                        det.COSREP_ = FuncionesComunes.NNDecimal(dr[a.ai.뀭뀏()]);
                        det.PORCEN_ = FuncionesComunes.NNDecimal(dr[a.ai.뀭끀()]);
                        detalles += oferta.NUMERO_.ToString() + a.ai.뀟뀂();
                        if (!det.Agregar(false, ref error))
                        {
                            throw new Exception(a.ai.뀭꿽() + error);
                        }
                    }
                    // The log text is cut at the last occurrence of a fixed piece.
                    detalles = detalles.Substring(0, detalles.LastIndexOf(a.ai.끮꿿()));
                }
                EN.GrabarLog(a.ai.뀭끱(), detalles, oferta.NUMERO_);
                EN.DB.FinTransaccion();
                r = true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                throw ex;
            }
            return r;
        }
        /// <summary>
        /// Inserts an offer, then each detail row, in one transaction; the log lists each article
        /// code.
        /// </summary>
        public bool GrabarOferta(OFERTA oferta, DataTable detoferta)
        {
            string error = a.ai.끣();
            DETOFERTA det = new DETOFERTA(EN);
            bool r;
            try
            {
                EN.DB.InicioTransaccion();
                string detalles = a.ai.뀭끖() + oferta.TableName;
                if (!oferta.Agregar(false, ref error))
                {
                    throw new Exception(a.ai.뀭뀩() + error);
                }
                if (detoferta.Rows.Count > 0)
                {
                    detalles += a.ai.뀭끍();
                    foreach (DataRow dr in detoferta.Rows)
                    {
                        det.NUMINT_ = 0;
                        det.NUMOFE_ = oferta.NUMERO_;
                        det.CODART_ = FuncionesComunes.NNString(dr[a.ai.뀭뀚()]);
                        det.COSREP_ = FuncionesComunes.NNDecimal(dr[a.ai.뀭뀏()]);
                        det.PORCEN_ = FuncionesComunes.NNDecimal(dr[a.ai.뀭끀()]);
                        detalles += det.CODART_ + a.ai.뀟뀂();
                        if (!det.Agregar(false, ref error))
                        {
                            throw new Exception(a.ai.뀭끫() + error);
                        }
                    }
                    detalles = detalles.Substring(0, detalles.LastIndexOf(a.ai.끮꿿()));
                }
                EN.GrabarLog(a.ai.뀭뀵(), detalles, oferta.NUMERO_);
                EN.DB.FinTransaccion();
                r = true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                throw ex;
            }
            return r;
        }
        /// <summary>
        /// Validates the offer, deletes its details first and the offer after, logs and commits; a
        /// failure anywhere rolls back and rethrows.
        /// </summary>
        public bool EliminarOferta(int numOfe)
        {
            string error = a.ai.끣();
            bool r;
            try
            {
                EN.DB.InicioTransaccion();
                OFERTA ofe = new OFERTA(EN)
                {
                    NUMERO_ = numOfe
                };
                if (!ofe.Validar())
                {
                    throw new Exception(a.ai.뀭뀴());
                }
                DETOFERTA det = new DETOFERTA(EN);
                if (!det.Eliminar(a.ai.뀭끐() + numOfe.ToString(), false, ref error))
                {
                    throw new Exception(a.ai.뀭뀋() + error);
                }
                if (!ofe.Eliminar(a.ai.끣(), false, ref error))
                {
                    throw new Exception(a.ai.뀭뀎() + error);
                }
                string detalles = a.ai.뀭꿶() + ofe.TableName;
                EN.GrabarLog(a.ai.뀭끘(), detalles, ofe.NUMERO_);
                EN.DB.FinTransaccion();
                r = true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                throw ex;
            }
            return r;
        }
        /// <summary>
        /// Package search built with SqlKata from a fixed table, select, joins and raw conditions.
        /// Optional conditions are added for each recognised key present in filtros. The query is
        /// compiled for Firebird and run with the compiled bindings queued as EN.DB parameters.
        /// </summary>
        public DataTable ConsultarBultos(Dictionary<string, object> filtros, string FiltroCom, string txtobserv)
        {
            string filco = a.ai.끣();

            // txtobserv splits on '+'. Each non-empty part has its quotes doubled and is wrapped
            // in fixed pieces; then four characters are cut from the end and the whole is
            // upper-cased. "a++b" gives two parts, since the empty middle one is skipped.
            if (Comunes.FuncionesComunes.Trim(txtobserv) != a.ai.끣())
            {
                filco = string.Empty;
                string[] partes = txtobserv.Split('+');
                for (int i = 0; i < partes.Length; i++)
                {
                    if (partes[i] != a.ai.끣())
                    {
                        filco += a.ai.뀭뀺() + partes[i].Replace("'", "''") + a.ai.뀭뀷();
                    }
                }
                filco = Comunes.FuncionesComunes.Ucase(Comunes.FuncionesComunes.Left(filco, Comunes.FuncionesComunes.Len(filco) - 4));
            }

            string filcom = a.ai.끣();

            // FiltroCom splits on ';', and each non-empty code is wrapped. Mid keeps all but the
            // last three characters, and the list is wrapped in two more pieces and upper-cased.
            if (Comunes.FuncionesComunes.Trim(FiltroCom) != a.ai.끣())
            {
                string[] fcom = FiltroCom.Split(';');
                for (int i = 0; i < fcom.Length; i++)
                {
                    if (fcom[i] != a.ai.끣())
                        filcom += a.ai.뀾뀟() + fcom[i] + a.ai.뀭끑();
                }
                filcom = Comunes.FuncionesComunes.Ucase(a.ai.뀟끠() + Comunes.FuncionesComunes.Mid(filcom, 1, Comunes.FuncionesComunes.Len(filcom) - 3) + a.ai.뀨끐());
            }
            var query = new SqlKata.Query(a.ai.뀭뀖())
                    .SelectRaw(a.ai.뀭뀔())
                    .Join(a.ai.뀭끜(), a.ai.뀭뀰(), a.ai.뀭끴(), a.ai.뀄(), a.ai.뀭끦())
                    .Join(a.ai.뀭끎(), a.ai.뀭뀸(), a.ai.뀭끩(), a.ai.뀄(), a.ai.뀭끦())
                    .Join(a.ai.뀭뀫(), a.ai.뀭끂(), a.ai.뀭끏(), a.ai.뀄(), a.ai.뀭끦())
                    .Join(a.ai.뀭끤(), a.ai.뀭뀃(), a.ai.뀭뀄(), a.ai.뀄(), a.ai.뀭끦())
                    .Join(a.ai.뀭뀕(), a.ai.뀭뀁(), a.ai.뀭꿷(), a.ai.뀄(), a.ai.뀭끦())
                    .LeftJoin(a.ai.뀭뀡(), a.ai.뀭뀄(), a.ai.뀭뀠(), a.ai.뀄())
                    .LeftJoin(a.ai.뀭뀊(), a.ai.뀭뀇(), a.ai.뀭뀹(), a.ai.뀄())
                    .LeftJoin(a.ai.뀭뀅(), a.ai.뀭끏(), a.ai.뀭뀢(), a.ai.뀄())
                    .WhereRaw(a.ai.뀭끲())
                    .WhereRaw(a.ai.뀭뀗())
                    .WhereRaw(filcom);

            // Only the presence of this key matters; its value is not read.
            if (filtros.ContainsKey(a.ai.뀭뀮()))
            {
                query = query.WhereRaw(a.ai.뀭뀈());
            }
            if (filtros.ContainsKey(a.ai.뀭뀍()))
            {
                query = query.Where(a.ai.뀭끝(), Convert.ToString(filtros[a.ai.뀭뀍()]));
            }
            if (filtros.ContainsKey(a.ai.뀭꿻()))
            {
                query = query.Where(a.ai.뀭끳(), Convert.ToString(filtros[a.ai.뀭꿻()]));
            }
            // filco is applied only when this key is present, although it is built whenever
            // txtobserv has text.
            if (filtros.ContainsKey(a.ai.끮뀬()))
            {
                query = query.WhereRaw(filco);
            }
            if (filtros.ContainsKey(a.ai.뀾끮()))
            {
                query = query.Where(a.ai.뀭뀸(), Convert.ToString(filtros[a.ai.뀾끮()]));
            }
            if (filtros.ContainsKey(a.ai.뀭끟()))
            {
                query = query.Where(a.ai.뀭뀰(), Convert.ToString(filtros[a.ai.뀭끟()]));
            }
            if (filtros.ContainsKey(a.ai.뀭뀑()))
            {
                query = query.Where(a.ai.뀭끭(), Convert.ToString(filtros[a.ai.뀭뀑()]));
            }
            // These two keys compare the same column through two different operator pieces, so
            // both can bound it at once.
            if (filtros.ContainsKey(a.ai.뀭뀛()))
            {
                query = query.Where(a.ai.뀭꿺(), a.ai.뀭뀳(), filtros[a.ai.뀭뀛()]);
            }
            if (filtros.ContainsKey(a.ai.뀭끇()))
            {
                query = query.Where(a.ai.뀭꿺(), a.ai.뀭끡(), filtros[a.ai.뀭끇()]);
            }
            // SqlKata builder methods add clauses to the same Query object, so OrderBy takes
            // effect without reassigning query.
            query.OrderBy(a.ai.뀭뀸());

            SqlResult res = compiler.Compile(query);
            string strSQL = res.Sql;

            // NamedBindings maps each compiled placeholder to its value; importing it makes those
            // values the EN.DB parameters of the query run next.
            EN.DB.ImportParameters(res.NamedBindings);

            // DataView.ToTable returns a new copy of the query result.
            DataView dv = new DataView(EN.Query(strSQL));
            return dv.ToTable();
        }
        public DataTable ConsultarVehiculosTransporte(int NumTra)
        {
            DataTable dt = new DataTable();
            try
            {
                string sql = a.ai.뀭뀀();
                EN.DB.ClearAllParameters();
                // Parameters are cleared so only the transport number is bound.
                EN.DB.AddParameter(a.ai.뀭끔(), NumTra);
                dt = EN.Query(sql);
            }
            catch (Exception ex)
            {
                throw new Exception(a.ai.뀭끢(), ex);
            }
            return dt;
        }
        public DataTable ConsultarTransportes(Dictionary<string, object> where)
        {
            DataTable dt = new DataTable();
            try
            {
                string sql = a.ai.뀭뀼();
                dt = EN.Query(sql);
            }
            catch (Exception ex)
            {
                throw new Exception(a.ai.뀭뀱(), ex);
            }
            return dt;
        }
        public DataTable ConsultarChoferesTransporte(int NumTra)
        {
            DataTable dt = new DataTable();
            try
            {
                string sql = a.ai.뀭뀬();
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter(a.ai.뀭끔(), NumTra);
                dt = EN.Query(sql);
            }
            catch (Exception ex)
            {
                throw new Exception(a.ai.뀭뀶(), ex);
            }
            return dt;
        }
        /// <summary>
        /// Inserts the transport, then one VEHXTRA and one CHOXTRA link per row, keyed by
        /// Transp.CUENTA_, in one transaction. The log lists the vehicle and driver ids.
        /// </summary>
        public bool GrabarTransporte(TRANSPORTES Transp, DataTable dtVehiculos, DataTable dtChoferes)
        {
            string error = a.ai.끣();
            VEHXTRA veh = new VEHXTRA(EN);
            CHOXTRA cho = new CHOXTRA(EN);
            bool r;
            try
            {
                EN.DB.InicioTransaccion();
                string detalles = a.ai.뀭끖() + Transp.TableName;
                if (!Transp.Agregar(false, ref error))
                {
                    throw new Exception(a.ai.뀭끰() + error);
                }
                if (dtVehiculos.Rows.Count > 0)
                {
                    detalles += a.ai.뀸() + veh.TableName + a.ai.뀭끉();
                    foreach (DataRow dr in dtVehiculos.Rows)
                    {
                        // A new link object is created per row, carrying the transport account and
                        // the row's id.
                        veh = new VEHXTRA(EN){
                            NUMTRA_ = Transp.CUENTA_,
                            NUMVEH_ = FuncionesComunes.NNInt16(dr[a.ai.뀀()]),
                        };
                        detalles += veh.NUMVEH_.ToString() + a.ai.뀟뀂();
                        if (!veh.Agregar(false, ref error))
                        {
                            throw new Exception(a.ai.뀭뀽() + error);
                        }
                    }
                    detalles = detalles.Substring(0, detalles.LastIndexOf(a.ai.끮꿿()));
                }
                if (dtChoferes.Rows.Count > 0)
                {
                    detalles += a.ai.뀸() + cho.TableName + a.ai.뀭끉();
                    foreach (DataRow dr in dtChoferes.Rows)
                    {
                        cho = new CHOXTRA(EN){
                            NUMTRA_ = Transp.CUENTA_,
                            NUMCHO_ = FuncionesComunes.NNInt16(dr[a.ai.뀀()]),
                        };
                        detalles += cho.NUMCHO_.ToString() + a.ai.뀟뀂();
                        if (!cho.Agregar(false, ref error))
                        {
                            throw new Exception(a.ai.뀭끬() + error);
                        }
                    }
                    detalles = detalles.Substring(0, detalles.LastIndexOf(a.ai.끮꿿()));
                }
                EN.GrabarLog(a.ai.뀭끚(), detalles, Transp.CUENTA_);
                EN.DB.FinTransaccion();
                r = true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                throw ex;
            }
            return r;
        }
        /// <summary>
        /// Updates the transport, deletes every vehicle and driver link for its account, and
        /// reinserts the rows given. The tables passed must therefore be the full new sets.
        /// </summary>
        public bool ModificarTransporte(TRANSPORTES Transp, DataTable dtVehiculos, DataTable dtChoferes)
        {
            string error = a.ai.끣();
            bool r;
            try
            {
                EN.DB.InicioTransaccion();
                string detalles = a.ai.뀭뀘() + Transp.TableName;
                if (!Transp.Modificar(a.ai.끣(), ref error))
                {
                    throw new Exception(a.ai.뀭끒() + error);
                }
                VEHXTRA veh = new VEHXTRA(EN);
                if (!veh.Eliminar(a.ai.뀭끪() + Transp.CUENTA_.ToString(), false, ref error))
                {
                    throw new Exception(a.ai.뀭뀐() + error);
                }
                if (dtVehiculos.Rows.Count > 0)
                {
                    detalles += a.ai.뀸() + veh.TableName + a.ai.뀭끉();
                    foreach (DataRow dr in dtVehiculos.Rows)
                    {
                        veh.NUMTRA_ = Transp.CUENTA_;
                        veh.NUMVEH_ = FuncionesComunes.NNInt16(dr[a.ai.뀀()]);
                        detalles += veh.NUMVEH_.ToString() + a.ai.뀟뀂();
                        if (!veh.Agregar(false, ref error))
                        {
                            throw new Exception(a.ai.뀭뀽() + error);
                        }
                    }
                    detalles = detalles.Substring(0, detalles.LastIndexOf(a.ai.끮꿿()));
                }
                CHOXTRA cho = new CHOXTRA(EN);
                if (!cho.Eliminar(a.ai.뀭끪() + Transp.CUENTA_.ToString(), false, ref error))
                {
                    throw new Exception(a.ai.뀭뀐() + error);
                }
                if (dtChoferes.Rows.Count > 0)
                {
                    detalles += a.ai.뀸() + cho.TableName + a.ai.뀭끉();
                    foreach (DataRow dr in dtChoferes.Rows)
                    {
                        cho.NUMTRA_ = Transp.CUENTA_;
                        cho.NUMCHO_ = FuncionesComunes.NNInt16(dr[a.ai.뀀()]);
                        detalles += cho.NUMCHO_.ToString() + a.ai.뀟뀂();
                        if (!cho.Agregar(false, ref error))
                        {
                            throw new Exception(a.ai.뀭끬() + error);
                        }
                    }
                    detalles = detalles.Substring(0, detalles.LastIndexOf(a.ai.끮꿿()));
                }
                EN.GrabarLog(a.ai.뀭끕(), detalles, Transp.CUENTA_);
                EN.DB.FinTransaccion();
                r = true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                throw ex;
            }
            return r;
        }
        /// <summary>
        /// Validates the transport, deletes its vehicle links, then its driver links, then the
        /// transport itself, and logs and commits. Any failure rolls back.
        /// </summary>
        public bool EliminarTransporte(int NumTra)
        {
            string error = a.ai.끣();
            bool r;
            try
            {
                EN.DB.InicioTransaccion();
                TRANSPORTES tra = new TRANSPORTES(EN)
                {
                    CUENTA_ = NumTra
                };
                if (!tra.Validar())
                {
                    throw new Exception(a.ai.뀭끵());
                }
                VEHXTRA veh = new VEHXTRA(EN);
                if (!veh.Eliminar(a.ai.뀭끪() + NumTra.ToString(), false, ref error))
                {
                    throw new Exception(a.ai.뀭끗() + error);
                }
                CHOXTRA cho = new CHOXTRA(EN);
                if (!cho.Eliminar(a.ai.뀭끪() + NumTra.ToString(), false, ref error))
                {
                    throw new Exception(a.ai.뀭끨() + error);
                }
                if (!tra.Eliminar(a.ai.끣(), false, ref error))
                {
                    throw new Exception(a.ai.뀭끓() + error);
                }
                string detalles = a.ai.뀭꿶() + tra.TableName;
                EN.GrabarLog(a.ai.뀭뀓(), detalles, tra.CUENTA_);
                EN.DB.FinTransaccion();
                r = true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                throw ex;
            }
            return r;
        }
        /// <summary>
        /// A non-zero NumRut picks one fixed query and zero picks the other; the parameter is
        /// queued either way.
        /// </summary>
        public DataTable ConsultarDetalleRutas(int NumRut)
        {
            DataTable dt = new DataTable();
            try
            {
                string sql;
                if (NumRut != 0)
                    sql = a.ai.뀭끁();
                else
                    sql = a.ai.뀭뀞();
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter(a.ai.뀭뀉(), NumRut);
                dt = EN.Query(sql);
            }
            catch (Exception ex)
            {
                throw new Exception(a.ai.뀭꿾(), ex);
            }
            return dt;
        }
        /// <summary>
        /// Inserts the route and one RUTAS_DET per row, with locality and order, in one
        /// transaction. The log lists order and name per row.
        /// </summary>
        public bool GrabarRuta(RUTAS Ruta, DataTable dt)
        {
            string error = a.ai.끣();
            bool r;
            try
            {
                EN.DB.InicioTransaccion();
                string detalles = a.ai.뀭끖() + Ruta.NOMBRE_;
                if (!Ruta.Agregar(false, ref error))
                {
                    throw new Exception(a.ai.뀭뀜() + error);
                }
                if (dt.Rows.Count > 0)
                {
                    detalles += a.ai.뀭끈();
                    foreach (DataRow dr in dt.Rows)
                    {
                        RUTAS_DET det = new RUTAS_DET(EN){
                            NUMRUT_ = Ruta.NUMERO_,
                            LOCALI_ = FuncionesComunes.NNInt32(dr[a.ai.뀾뀮()]),
                            ORDEN_ = FuncionesComunes.NNInt32(dr[a.ai.뀭끧()]),
                        };
                        detalles += det.ORDEN_.ToString() + a.ai.끐() + FuncionesComunes.NNString(dr[a.ai.뀭끙()]) + a.ai.뀟뀂();
                        if (!det.Agregar(false, ref error))
                        {
                            throw new Exception(a.ai.뀭뀙() + det.ORDEN_.ToString() + a.ai.뀸() + error);
                        }
                    }
                    detalles = detalles.Substring(0, detalles.LastIndexOf(a.ai.끮꿿()));
                }
                EN.GrabarLog(a.ai.뀂꿹(), detalles, Ruta.NUMERO_);
                EN.DB.FinTransaccion();
                r = true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                throw ex;
            }
            return r;
        }
        /// <summary>
        /// Updates the route, deletes all its details by route number, then reinserts the rows
        /// given, reusing one RUTAS_DET object.
        /// </summary>
        public bool ModificarRuta(RUTAS Ruta, DataTable dt)
        {
            string error = a.ai.끣();
            bool r;
            try
            {
                EN.DB.InicioTransaccion();
                string detalles = a.ai.뀂뀻() + Ruta.NOMBRE_;
                if (!Ruta.Modificar(a.ai.끣(), ref error))
                {
                    throw new Exception(a.ai.뀂끮() + error);
                }
                RUTAS_DET det = new RUTAS_DET(EN);
                if (!det.Eliminar(a.ai.뀂뀟() + Ruta.NUMERO_.ToString()))
                {
                    throw new Exception(a.ai.뀂꿿() + error);
                }
                if (dt.Rows.Count > 0)
                {
                    detalles += a.ai.뀭끈();
                    foreach (DataRow dr in dt.Rows)
                    {
                        det.NUMRUT_ = Ruta.NUMERO_;
                        det.LOCALI_ = FuncionesComunes.NNInt32(dr[a.ai.뀾뀮()]);
                        det.ORDEN_ = FuncionesComunes.NNInt32(dr[a.ai.뀭끧()]);
                        detalles += det.ORDEN_.ToString() + a.ai.끐() + FuncionesComunes.NNString(dr[a.ai.뀭끙()]) + a.ai.뀟뀂();
                        if (!det.Agregar(false, ref error))
                        {
                            throw new Exception(a.ai.뀭뀙() + det.ORDEN_.ToString() + a.ai.뀸() + error);
                        }
                    }
                    detalles = detalles.Substring(0, detalles.LastIndexOf(a.ai.끮꿿()));
                }
                EN.GrabarLog(a.ai.뀂뀧(), detalles, Ruta.NUMERO_);
                EN.DB.FinTransaccion();
                r = true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                throw ex;
            }
            return r;
        }
        /// <summary>
        /// Validates the route, deletes its details, then deletes the route, passing true where the
        /// other deletes here pass false, and logs.
        /// </summary>
        public bool EliminarRuta(int idRuta)
        {
            string error = a.ai.끣();
            bool r;
            try
            {
                EN.DB.InicioTransaccion();
                RUTAS r2 = new RUTAS(EN)
                {
                    NUMERO_ = idRuta
                };
                if (!r2.Validar())
                {
                    throw new Exception(a.ai.뀂뀾() + error);
                }
                RUTAS_DET det = new RUTAS_DET(EN);
                if (!det.Eliminar(a.ai.뀂뀟() + r2.NUMERO_.ToString()))
                {
                    throw new Exception(a.ai.뀂뀨() + error);
                }
                // The log text is built before the delete, from the NOMBRE_ loaded by Validar.
                string detalles = a.ai.뀂끥() + r2.NOMBRE_;
                if (!r2.Eliminar(a.ai.끣(), true, ref error))
                {
                    throw new Exception(a.ai.뀂뀭() + error);
                }
                EN.GrabarLog(a.ai.뀂뀂(), detalles, r2.NUMERO_);
                EN.DB.FinTransaccion();
                r = true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                throw ex;
            }
            return r;
        }
        /// <summary>
        /// Two recognised keys each add their own comparison piece with the key as parameter name.
        /// Every other key adds a condition pairing the key with a parameter of the same name.
        /// filtros is then imported as the parameters, and a fixed tail closes the text.
        /// </summary>
        public DataTable ConsultarGuias(Dictionary<string, object> filtros)
        {
            string sql = a.ai.뀂뀌();
            string where = a.ai.끣();
            if (filtros != null)
            {
                foreach (string key in filtros.Keys)
                {
                    if (key == a.ai.뀭뀛())
                        where += a.ai.뀂끣() + key;
                    else if (key == a.ai.뀭끇())
                        where += a.ai.뀂뀣() + key;
                    else
                        where += a.ai.뀂끆() + key + a.ai.끥뀥() + key;
                }
            }
            EN.DB.ImportParameters(filtros);
            return EN.Query(sql + where + a.ai.뀂뀤());
        }
        public bool ValidarGuia(GUIAS Guia)
        {
            string strErr = a.ai.끣();
            return ValidarGuia(Guia, ref strErr);
        }
        /// <summary>
        /// Only guides with NUMRUT_ above 0 are checked. A first query finds a value for the
        /// guide's account and destination; a second checks route NUMRUT_ against it. A result of 0
        /// sets strErr and returns false.
        /// </summary>
        public bool ValidarGuia(GUIAS Guia, ref string strErr)
        {
            strErr = a.ai.끣();
            if (Guia.NUMRUT_ > 0)
            {
                //valido si la localidad de destino es pasada por la ruta
                string sql = a.ai.뀂끄();
                EN.DB.AddParameter(a.ai.뀂끞(), Guia.CUENTA_);
                EN.DB.AddParameter(a.ai.뀂끌(), Guia.DESTIN_);
                var i = EN.DB.GetNumber(sql);
                string strind = a.ai.뀂꿸();
                EN.DB.AddParameter(a.ai.뀂뀲(), Guia.NUMRUT_);
                EN.DB.AddParameter(a.ai.뀂뀒(), i);
                if (EN.DB.GetNumber(strind) == 0)
                {
                    strErr = a.ai.뀂꿼();
                    return false;
                }
            }
            return true;
        }
        /// <summary>
        /// Looks up a stored value for the given CUIT, queued as a parameter, and returns it as
        /// text.
        /// </summary>
        public string GetClavePFX(string CUIT)
        {
            string sql = a.ai.뀂뀪();
            EN.DB.AddParameter(a.ai.뀂(), CUIT);
            return EN.DB.GetString(sql);
        }
        public string GetProximaClavePFX()
        {
            string sql = a.ai.뀂끅();
            return EN.DB.GetString(sql);
        }
        /// <summary>
        /// Parameters are cleared, Asi is bound, and the GetNumber result is narrowed to short
        /// through NNInt16.
        /// </summary>
        public short GetPrimerTipoProducto(int Asi)
        {
            EN.DB.ClearAllParameters();
            EN.DB.AddParameter(a.ai.뀂(), Asi);
            string sql = a.ai.뀂끠();
            return FuncionesComunes.NNInt16(EN.DB.GetNumber(sql));
        }
        /// <summary>
        /// Each non-zero or non-empty argument queues its parameter and appends its condition; the
        /// fixed tail is appended last.
        /// </summary>
        public DataTable ObtenerComprobantesConCAE(int PtoVta = 0, int Tipo = 0, string Letra = "")
        {
            string sql = a.ai.뀂끯();
            if (PtoVta != 0)
            {
                EN.DB.AddParameter(a.ai.뀂뀆(), PtoVta);
                sql += a.ai.뀂끊();
            }
            if (Tipo != 0)
            {
                EN.DB.AddParameter(a.ai.뀧끍(), Tipo);
                sql += a.ai.뀂끛();
            }
            if (!string.IsNullOrEmpty(Letra))
            {
                EN.DB.AddParameter(a.ai.뀂뀝(), Letra);
                sql += a.ai.뀂뀿();
            }
            sql += a.ai.뀂뀦();
            return EN.Query(sql);
        }
        public DataTable GetProductosLiquidados(int Asi)
        {
            EN.DB.ClearAllParameters();
            // Parameters are cleared so only Asi is bound for this query.
            EN.DB.AddParameter(a.ai.뀂(), Asi);
            string sql = a.ai.뀂뀯();
            return EN.Query(sql);
        }
        public DataTable GetProductosLiquidadosXCorte(int Asi)
        {
            EN.DB.ClearAllParameters();
            EN.DB.AddParameter(a.ai.뀂(), Asi);
            string sql = a.ai.뀂끋();
            return EN.Query(sql);
        }
        public DataTable GetProductosRemitados(int NumInt)
        {
            // NumInt is queued without clearing earlier parameters first, unlike the two methods
            // above.
            EN.DB.AddParameter(a.ai.뀂(), NumInt);
            string sql = a.ai.뀂뀘();
            return EN.Query(sql);
        }
        public DataTable ObtenerTablaPOSNET()
        {
            // Runs a fixed query with no parameters and returns its table.
            string strSQL = a.ai.뀂끃();
            return EN.Query(strSQL);
        }
    }
}
