using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using Comunes;
using Comunes.Models.Menu;

namespace SylaVel
{
    /// <summary>
    /// The menu of the signed-in session: the branches (ARBOL) and the use cases (USECASE) that
    /// it may open, and the user's favourites.
    /// </summary>
    public partial class Entorno
    {
        /// <summary>
        /// The branches, each after its parent: CODIGO, LABEL, PADRE, IMAGE1, IMAGE2, ORDEN,
        /// OCULTA (1 = hidden) and EDICIO; the desktop's menu reads PADRE, CODIGO and LABEL again
        /// as NIVEL1, CODI and DESCR.
        /// </summary>
        public DataTable GetArbol()
        {
            DB.ClearAllParameters();
            DataTable dt = Query("SELECT CODIGO_ AS CODIGO, LABEL_ AS LABEL, PADRE_ AS PADRE, IMAGE1_ AS IMAGE1, IMAGE2_ AS IMAGE2, " +
                "ORDEN_ AS ORDEN, CASE WHEN OCULTA_ THEN 1 ELSE 0 END AS OCULTA, EDICIO_ AS EDICIO, " +
                "PADRE_ AS NIVEL1, CODIGO_ AS CODI, LABEL_ AS DESCR FROM ARBOL ORDER BY ORDEN_, CODIGO_");
            // Parents first: a branch is placed once its parent (or no known parent) is in place.
            DataTable ordenado = dt.Clone();
            HashSet<string> puestos = new HashSet<string>();
            HashSet<string> codigos = new HashSet<string>(dt.Rows.Cast<DataRow>().Select(r => FuncionesComunes.NNString(r["CODIGO"])));
            List<DataRow> pendientes = dt.Rows.Cast<DataRow>().ToList();
            while (pendientes.Count > 0)
            {
                List<DataRow> listos = pendientes.Where(r =>
                {
                    string padre = FuncionesComunes.NNString(r["PADRE"]);
                    return !codigos.Contains(padre) || puestos.Contains(padre) || padre == FuncionesComunes.NNString(r["CODIGO"]);
                }).ToList();
                if (listos.Count == 0) listos = pendientes.ToList();
                foreach (DataRow r in listos)
                {
                    ordenado.ImportRow(r);
                    puestos.Add(FuncionesComunes.NNString(r["CODIGO"]));
                    pendientes.Remove(r);
                }
            }
            return ordenado;
        }

        /// <summary>
        /// The use cases that the session may open: all for a root user; for other staff those
        /// enabled for the user (PERUSUARIOS) or for one of the user's groups (USUXGRU, PERGRUPO);
        /// for a customer or a seller those of the group in its PERMISO_. Columns: CODIGO, DESCRI,
        /// CODRAM, LABEL, ESNODO, FORMUL, PARAME, IMAGE1, IMAGE2, OCULTA, PERMIS, TIPCOM, PRESUP,
        /// SIGNO, EDICIO, CONFIG, WEBMNU, WEBURL.
        /// </summary>
        public DataTable GetNodos()
        {
            string sql = "SELECT U.CODIGO_ AS CODIGO, U.DESCRI_ AS DESCRI, U.RAMA_ AS CODRAM, U.LABEL_ AS LABEL, " +
                "CASE WHEN U.ESNODO_ THEN 1 ELSE 0 END AS ESNODO, U.FORMUL_ AS FORMUL, U.PARAME_ AS PARAME, " +
                "U.IMAGE1_ AS IMAGE1, U.IMAGE2_ AS IMAGE2, CASE WHEN U.OCULTA_ THEN 1 ELSE 0 END AS OCULTA, 1 AS PERMIS, " +
                "CAST('' AS VARCHAR(3)) AS TIPCOM, 0 AS PRESUP, CAST('' AS VARCHAR(1)) AS SIGNO, A.EDICIO_ AS EDICIO, " +
                "U.CONFIG_ AS CONFIG, U.WEBMNU_ AS WEBMNU, U.WEBURL_ AS WEBURL " +
                "FROM USECASE U LEFT JOIN ARBOL A ON A.CODIGO_ = U.RAMA_ WHERE U.ESNODO_";
            DB.ClearAllParameters();
            if (QueTipoSoy == FuncionesComunes.ETiposDeUsuarios.CLIENTE || QueTipoSoy == FuncionesComunes.ETiposDeUsuarios.Vendedor)
            {
                short grupo = QueTipoSoy == FuncionesComunes.ETiposDeUsuarios.CLIENTE ? CuentaB2B.PERMISO_ : VendedorB2B.PERMISO_;
                sql += " AND EXISTS (SELECT 1 FROM PERGRUPO G WHERE G.CASOUS_ = U.CODIGO_ AND G.GRUPO_ = @GRUPO)";
                DB.AddParameter("@GRUPO", grupo);
            }
            else if (!Usuario.ESROOT_)
            {
                sql += " AND (EXISTS (SELECT 1 FROM PERUSUARIOS P WHERE P.CASOUS_ = U.CODIGO_ AND P.USUARI_ = @USUARI AND P.HABILI_)" +
                       " OR EXISTS (SELECT 1 FROM PERGRUPO G JOIN USUXGRU X ON X.GRUPO_ = G.GRUPO_ WHERE G.CASOUS_ = U.CODIGO_ AND X.USUARI_ = @USUARI))";
                DB.AddParameter("@USUARI", Usuario.NUMERO_);
            }
            DataTable dt = Query(sql + " ORDER BY U.RAMA_, U.LABEL_");
            DB.ClearAllParameters();
            return dt;
        }

        public async Task<List<Rama>> GetArbolAsync()
        {
            DataTable dt = await Task.Run(() => GetArbol());
            return dt.Rows.Cast<DataRow>().Select(r => new Rama
            {
                Codigo = FuncionesComunes.NNString(r["CODIGO"]),
                Label = FuncionesComunes.NNString(r["LABEL"]),
                Padre = FuncionesComunes.NNString(r["PADRE"]),
                Image1 = FuncionesComunes.NNString(r["IMAGE1"]),
                Image2 = FuncionesComunes.NNString(r["IMAGE2"]),
                Oculta = FuncionesComunes.NNInt32(r["OCULTA"]) == 1
            }).ToList();
        }

        public async Task<List<Nodo>> GetNodosAsync()
        {
            DataTable dt = await Task.Run(() => GetNodos());
            return dt.Rows.Cast<DataRow>().Select(r => new Nodo
            {
                Codigo = FuncionesComunes.NNString(r["CODIGO"]),
                Descri = FuncionesComunes.NNString(r["DESCRI"]),
                CodRam = FuncionesComunes.NNString(r["CODRAM"]),
                Label = FuncionesComunes.NNString(r["LABEL"]),
                EsNodo = FuncionesComunes.NNInt32(r["ESNODO"]) == 1,
                Formul = FuncionesComunes.NNString(r["FORMUL"]),
                Parame = FuncionesComunes.NNString(r["PARAME"]),
                Image1 = FuncionesComunes.NNString(r["IMAGE1"]),
                Image2 = FuncionesComunes.NNString(r["IMAGE2"]),
                Oculta = FuncionesComunes.NNInt32(r["OCULTA"]) == 1,
                Permis = FuncionesComunes.NNInt32(r["PERMIS"]),
                TipCom = FuncionesComunes.NNString(r["TIPCOM"]),
                Presup = FuncionesComunes.NNInt32(r["PRESUP"]),
                Signo = FuncionesComunes.NNString(r["SIGNO"]),
                Edicio = FuncionesComunes.NNString(r["EDICIO"]),
                Config = FuncionesComunes.NNString(r["CONFIG"])
            }).ToList();
        }

        #region Favoritos

        /// <summary>The favourite use cases of the signed-in user, kept beside the program (column codigo_).</summary>
        private string ArchFavoritos
        {
            get { return Path.Combine(FuncionesComunes.LOCAL_PATH, "FAVORITOS_" + Seccion + "_" + Usuario.NUMERO_.ToString() + ".xml"); }
        }

        public DataTable GetFavoritos()
        {
            DataTable dt = new DataTable("FAVORITOS");
            dt.Columns.Add("codigo_", typeof(string));
            if (File.Exists(ArchFavoritos))
            {
                dt.ReadXml(ArchFavoritos);
            }
            return dt;
        }

        public bool EstaEnFavoritos(string uc)
        {
            return GetFavoritos().Rows.Cast<DataRow>().Any(r => FuncionesComunes.NNString(r["codigo_"]) == uc);
        }

        public void AddFavoritos(string uc)
        {
            DataTable dt = GetFavoritos();
            if (dt.Rows.Cast<DataRow>().Any(r => FuncionesComunes.NNString(r["codigo_"]) == uc)) return;
            dt.Rows.Add(uc);
            dt.WriteXml(ArchFavoritos, XmlWriteMode.WriteSchema);
        }

        public void RemoveFavoritos(string uc)
        {
            DataTable dt = GetFavoritos();
            foreach (DataRow r in dt.Rows.Cast<DataRow>().Where(r => FuncionesComunes.NNString(r["codigo_"]) == uc).ToList())
            {
                dt.Rows.Remove(r);
            }
            dt.WriteXml(ArchFavoritos, XmlWriteMode.WriteSchema);
        }

        #endregion
    }
}
