/*
 * Provides user-related database operations over the shared Entorno: permission checks by use
 * case, the user's branch number, dashboards, log queries and login validation. TienePermiso
 * registers an unknown use case before looking up the permission, and root users skip the lookup.
 * Several methods clear EN.DB parameters, add named parameters, and then run a query, so the
 * parameters must be set before each query on the shared EN.DB. ValidarUsuario changes and saves
 * the Usu record.
 */
using Comunes;
using System;
using System.Collections.Generic;
using System.Data;

namespace SylaVel
{
    public class BEUsuarios
    {
        /// <summary>
        /// Taken from EN.Usuario once, in the constructor; a later reassignment of EN.Usuario is
        /// not reflected here.
        /// </summary>
        readonly USUARIOS Usu;
        public Entorno EN;
        private USECASE UC_;
        /// <summary>
        /// Records the use case passed to the most recent TienePermiso call, and is set even when
        /// that check fails.
        /// </summary>
        public string LastUCPermisos;
        private Dictionary<string, string> Lista_;

        public BEUsuarios(Entorno valEN)
        {
            EN = valEN;
            Usu = EN.Usuario;
        }

        /// <summary>
        /// Created on first access; EN is reassigned on every access, so a changed BEUsuarios.EN
        /// reaches the USECASE object.
        /// </summary>
        public USECASE UC
        {
            get
            {
                if (UC_ == null) UC_ = new USECASE(EN);
                UC_.EN = EN;
                return UC_;
            }
        }

        /// <summary>
        /// Each read re-sets one fixed entry, so removing it does not last past the next read.
        /// </summary>
        public Dictionary<string, string> ListaPermisos
        {
            get
            {
                if (Lista_ == null) Lista_ = new Dictionary<string, string>();
                Lista_[a.ai.끮꿻()] = a.ai.끮끳();

                return Lista_;
            }
        }

        /// <summary>
        /// A missing use case is first added, with RAMA_ taken from the first row of a query. If
        /// that query returns no rows, Rows[0] throws and the catch returns false.
        /// </summary>
        public bool TienePermiso(string UseCase)
        {
            bool ret = false;
            LastUCPermisos = UseCase;
            try
            {
                this.UC.CODIGO_ = UseCase;

                if (!this.UC.YaExiste())
                {
                    DataTable dtrama = new DataTable();
                    string orderby = a.ai.끣();
                    this.UC.Consultar(dtrama, a.ai.끮끟(), false, ref orderby, false, a.ai.끮뀑());

                    this.UC.DESCRI_ = a.ai.끮끭() + UseCase;
                    this.UC.LABEL_ = a.ai.끮끭() + UseCase;
                    this.UC.ESNODO_ = false;
                    this.UC.RAMA_ = FuncionesComunes.NNString(dtrama.Rows[0][a.ai.끮뀛()]);
                    this.UC.NODO_ = UseCase;

                    this.UC.Agregar();
                }


                // Root users are granted everything. Other users need exactly one matching row,
                // whose permission column decides the result, so zero or duplicate rows give
                // false.
                if (!Usu.ESROOT_)
                {
                    string qryperm = a.ai.끮꿺();

                    EN.DB.ClearAllParameters();
                    EN.DB.AddParameter<short>(a.ai.뀂(), Usu.NUMERO_);

                    EN.DB.AddParameter<string>(a.ai.끮뀳(), UseCase);
                    DataTable dttry = EN.Query(qryperm);
                    if (dttry.Rows.Count == 1)
                    {
                        ret = FuncionesComunes.NNBoolean(dttry.Rows[0][a.ai.끮끇()]);
                    }
                }
                else
                {
                    ret = true;
                }

            }
            catch (Exception)
            {
                // Any failure, including one while registering the use case, denies the
                // permission.
                ret = false;
            }

            return ret;
        }

        /// <summary>
        /// Obtiene el numero de la sucursal en la que esta asignado el usuario
        /// </summary>
        /// <returns></returns>
        public int GetNumSucursal()
        {
            // Filters on the user's DEPOSI_, not NUMERO_. It connects first, and NNInt16 narrows
            // the value to short before it widens to int.
            string qry = a.ai.끮끡();
            EN.Conectar();
            EN.DB.ClearAllParameters();
            EN.DB.AddParameter<short>(a.ai.뀂(), Usu.DEPOSI_);
            return FuncionesComunes.NNInt16(EN.DB.GetNumber(qry, true));
        }

        public DataTable ObtenerTableros()
        {
            // Unlike the other queries here, it does not clear EN.DB parameters first; the user
            // number is added to whatever is already pending.
            string qry = a.ai.끮뀀();

            EN.DB.AddParameter<short>(a.ai.끮끔(), Usu.NUMERO_);

            return EN.Query(qry);
        }

        /// <summary>
        /// Recognised keys bind a parameter and fill a local, and other keys are ignored. Each
        /// filter's SQL fragment is appended only when its value is non-empty (for the dates, not
        /// default). Any exception returns null instead of a table.
        /// </summary>
        public DataTable ConsultarLogs(Dictionary<string, object> cp)
        {
            try
            {
                string fila = a.ai.끣();
                string col = a.ai.끣();
                string txtletra = a.ai.끣();
                DateTime FechaDesde = default(DateTime);
                DateTime FechaHasta = default(DateTime);

                string qry = null;

                string orderby = a.ai.끣();

                EN.DB.ClearAllParameters();

                foreach (string key in cp.Keys)
                {
                    if (key == a.ai.끮끢())
                    {
                        orderby = FuncionesComunes.NNString(cp[key]) ?? a.ai.끣();
                        EN.DB.AddParameter<string>(a.ai.끮끔(), orderby);
                    }
                    else if (key == a.ai.끮뀼())
                    {
                        fila = FuncionesComunes.NNString(cp[key]);
                        EN.DB.AddParameter<string>(a.ai.끮뀽(), fila);
                    }
                    else if (key == a.ai.끮뀱())
                    {
                        // The column and text values are wrapped in fixed prefix and suffix
                        // strings before binding, and the same wrapped values are embedded below
                        // with their quotes doubled.
                        col = a.ai.끮끬() + FuncionesComunes.NNString(cp[key]) + a.ai.끮끚();
                        EN.DB.AddParameter<string>(a.ai.끮끒(), col);
                    }
                    else if (key == a.ai.끮뀬())
                    {
                        txtletra = a.ai.끮끬() + FuncionesComunes.NNString(cp[key]) + a.ai.끮끚();
                        EN.DB.AddParameter<string>(a.ai.끮끪(), txtletra);
                    }
                    else if (key == a.ai.끮뀶())
                    {
                        FechaDesde = FuncionesComunes.NNDateTime(cp[key]);
                        EN.DB.AddParameter<DateTime>(a.ai.끮뀐(), FechaDesde);
                    }
                    else if (key == a.ai.끮끰())
                    {
                        FechaHasta = FuncionesComunes.NNDateTime(cp[key]);
                        EN.DB.AddParameter<DateTime>(a.ai.끮끕(), FechaHasta);
                    }
                }



                // Example: if the only key passed is the start date, FechaHasta stays default, so
                // its fragment is skipped while the FechaDesde fragment is added.
                qry = a.ai.끮끵() + FuncionesComunes.NNString(FuncionesComunes.IIf(string.IsNullOrEmpty(orderby), a.ai.끣(), a.ai.끮끗()))
                          + FuncionesComunes.NNString(FuncionesComunes.IIf(string.IsNullOrEmpty(fila), a.ai.끣(), a.ai.끮끨()))
                          + FuncionesComunes.NNString(FuncionesComunes.IIf(string.IsNullOrEmpty(col), a.ai.끣(), a.ai.끮끓() + col.Replace("'", "''")))
                          + FuncionesComunes.NNString(FuncionesComunes.IIf(string.IsNullOrEmpty(txtletra), a.ai.끣(), a.ai.끮뀓() + txtletra.Replace("'", "''") + a.ai.끮뀧()))
                          + FuncionesComunes.NNString(FuncionesComunes.IIf(FechaDesde.Equals(default(DateTime)), a.ai.끣(), a.ai.끮끁()))
                          + FuncionesComunes.NNString(FuncionesComunes.IIf(FechaHasta.Equals(default(DateTime)), a.ai.끣(), a.ai.끮뀞()))
                          + a.ai.끮뀉();

                return EN.Query(qry);

            }
            catch (Exception)
            {

                return null;
            }

        }

        /// <summary>
        /// Succeeds only if the stored password decrypts to the trimmed input, the row's flag
        /// column is false, and Usu.Validar passes. Errors are thrown wrapped rather than returned
        /// as false.
        /// </summary>
        public bool ValidarUsuario(string Login, string Password)
        {
            try
            {
                string qry = a.ai.끮꿾() + (Login ?? string.Empty).Replace("'", "''") + a.ai.끜();
                DataTable dt = EN.Query(qry);
                if (dt.Rows.Count > 0)
                {
                    string pass = EncriptadorWS.DesEncriptarCadena(FuncionesComunes.NNString(dt.Rows[0][a.ai.끮뀜()]));
                    // NUMERO_ is set before any password test, so Usu is changed even when
                    // validation then fails.
                    Usu.NUMERO_ = FuncionesComunes.NNInt16(dt.Rows[0][a.ai.뀀()]);
                    // When the stored password equals the value from a.ai.끮끈(), an encrypted value
                    // from another column is saved as the new password, and that password is
                    // compared instead.
                    if (pass == a.ai.끮끈())
                    {
                        if (Usu.Validar())
                        {
                            Usu.CLAVE_ = EncriptadorWS.EncriptarCadena(FuncionesComunes.NNString(dt.Rows[0][a.ai.끮끧()]));
                            Usu.Modificar();
                        }
                        pass = EncriptadorWS.DesEncriptarCadena(Usu.CLAVE_);
                    }

                    if (pass == FuncionesComunes.Trim(Password))
                    {
                        if (!FuncionesComunes.NNBoolean(dt.Rows[0][a.ai.끮끙()]))
                        {
                            if (Usu.Validar())
                            {
                                return true;
                            }
                        }
                    }
                }

            }
            catch (Exception e)
            {
                throw new Exception(a.ai.끮뀙(), e);
            }
            // Reached when no row matches the login or any of the checks fails.
            return false;
        }
    }
}
