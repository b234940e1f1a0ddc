/*
 * Reads and maintains product lookup data: a default stock location for a product, the brand,
 * category, subcategory and product-type tables, per-account markup rows by brand and by category,
 * and a product's attributes. ObtenerPosicionXDefecto builds SqlKata queries, compiles them with
 * the shared compiler and runs them through Context.DB after importing the named bindings. The
 * other methods run SQL directly with Dapper on Context.DB.connection. The markup and attribute
 * methods log errors and return an empty result or false, while the catalog list and single-row
 * lookups let exceptions propagate to the caller.
 */
using Dapper;
using SqlKata;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading.Tasks;
using BE;
using SylaVel;
using SqlKata.Compilers;
using Comunes;
using Comunes.Models;
using Comunes.Models.AtributosArticulos;
using static SylaVel.enumSistema;
using BE_Queries;
using Comunes.Models.Stock;

namespace BE_Stock
{
    public partial class BEStock
    {
        #region Miembros
        #endregion

        /// <summary>
        /// Tries three sources in order and stops at the first non-zero number: a location linked
        /// to the product, then the deposit's lowest-numbered location, then a newly created
        /// default location. Returns 0 only if every step yields nothing.
        /// </summary>
        public int ObtenerPosicionXDefecto(string Articulo, bool EsVenta, short Deposito)
        {
            int R = 0;
            try
            {
                // For a sale, only the product's picking locations (PICKING_ = 1) in this deposit
                // are considered, and the one with the lowest ORDEN_ wins.
                if (EsVenta)
                {
                    Query query = new Query(T.UBICACIONES_ART).
                    Join(T.ARTICU, F.UBICACIONES_ART.ARTICU_, F.ARTICU.CODIGO_).
                    Select(F.UBICACIONES_ART.NUMERO_).
                    Where(F.ARTICU.CODIGO_, Articulo).
                    Where(F.UBICACIONES_ART.DEPOSI_, Deposito).
                    Where(F.UBICACIONES_ART.PICKING_, 1).
                    OrderBy(F.UBICACIONES_ART.ORDEN_).
                    Limit(1);
                    SqlResult SQResult = compiler.Compile(query);
                    string comando = SQResult.Sql;
                    // The compiled SQL refers to its values by binding name, so the bindings must
                    // be imported right before GetNumber runs it.
                    Context.DB.ImportParameters(SQResult.NamedBindings);
                    R = Context.DB.GetNumber(comando);
                }
                else
                {
                    // The non-sale path reaches the location through ARTINV's UBINUMER_ link and
                    // has no ordering or limit.
                    Query query = new Query(T.UBICACIONES_ART).
                    Join(T.ARTINV, F.UBICACIONES_ART.NUMERO_, F.ARTINV.UBINUMER_).
                    Select(F.UBICACIONES_ART.NUMERO_).
                    Where(F.ARTINV.ARTINV_, Articulo).
                    Where(F.UBICACIONES_ART.DEPOSI_, Deposito);
                    SqlResult SQResult = compiler.Compile(query);
                    string comando = SQResult.Sql;
                    Context.DB.ImportParameters(SQResult.NamedBindings);
                    R = Context.DB.GetNumber(comando);
                }
                // A result of 0 means no linked location was found, so the deposit's first
                // location by number is used instead.
                if (R == 0)
                {
                    Query query = new Query(T.UBICACIONES_ART).
                   Select(F.UBICACIONES_ART.NUMERO_).
                   Where(F.UBICACIONES_ART.DEPOSI_, Deposito).
                   OrderBy(F.UBICACIONES_ART.NUMERO_).
                   Limit(1);
                    SqlResult SQResult = compiler.Compile(query);
                    string comando = SQResult.Sql;
                    Context.DB.ImportParameters(SQResult.NamedBindings);
                    R = Context.DB.GetNumber(comando);
                    // With no location at all in the deposit, a default one is created. For
                    // deposit 3 its name is "Ubi 3" and its code is "U3", with every flag set to
                    // false.
                    if (R == 0)
                    {
                        UBICACIONES_ART u = new UBICACIONES_ART(Context)
                        {
                            DEPOSI_ = Deposito,
                            NUMERO_ = 0,
                            NOMBRE_ = "Ubi " + Deposito.ToString(),
                            CODIGO_ = "U" + Deposito.ToString(),
                            ORDEN_ = 0,
                            SINCTRL_ = false,
                            PICKING_ = false,
                            ROBOT_ = false,
                            MANUAL_ = false,
                            SINUSO_ = false
                        };
                        // R takes the NUMERO_ held after a successful Agregar. If Agregar fails, R
                        // stays 0.
                        if (u.Agregar())
                            R = u.NUMERO_;
                    }
                }
            }
            catch (Exception ex)
            {
                // The error is only logged, so the method returns whatever R held when the
                // exception was thrown.
                MyLogger.logger.Error("ObtenerPosicionXDefecto" + ex.Message);
            }
            return R;
        }

        #region Marcas 
        public async Task<IEnumerable<Marca>> ObtenerMarcasAsync()
        {

            string sql = "SELECT * FROM MARCAS";
            // There is no try block here, so a database error reaches the caller.
            return await Context.DB.connection.QueryAsync<Marca>(sql);
        }
        #endregion

        /// <summary>
        /// Returns every markup row for the account. A query error is logged and an empty sequence
        /// is returned, so the caller cannot tell a failure apart from an account with no rows.
        /// </summary>
        public async Task<IEnumerable<BeneficioXMarcaModel>> ObtenerBeneficiosXMarcaAsync(int cuenta)
        {
            try
            {
                string sql = "SELECT * FROM TBBENEFI_MARCA WHERE CUENTA_ = @cuenta";

                return await Context.DB.connection.QueryAsync<BeneficioXMarcaModel>(sql, new { cuenta });
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "ObtenerBeneficiosXMarca: " + ex.Message);
                return Array.Empty<BeneficioXMarcaModel>();
            }
        }

        public async Task<bool> AgregarBeneficioXMarcaAsync(BeneficioXMarcaModel b)
        {
            try
            {
                string sql = @"
            INSERT INTO TBBENEFI_MARCA (MARCA_, CUENTA_, BENEFI_)
            VALUES (@Marca, @Cuenta, @Benefi)";

                int result = await Context.DB.connection.ExecuteAsync(sql, new
                {
                    Marca = b.MARCA,
                    Cuenta = b.CUENTA,
                    Benefi = b.BENEFI
                });

                // Succeeds when at least one row was inserted.
                return result > 0;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "AgregarBeneficioXMarca: " + ex.Message);
                return false;
            }
        }

        public async Task<bool> ModificarBeneficioXMarcaAsync(BeneficioXMarcaModel b)
        {
            try
            {
                // A negative markup is rejected and logged without touching the table, while zero
                // is accepted.
                if (b.BENEFI < 0)
                {
                    MyLogger.logger.Error("Los porcetajes de mark-up deben ser +5.00 o -5.00 del precio de costo!!!");
                    return false;
                }
                string sql = @"
            UPDATE TBBENEFI_MARCA SET BENEFI_ = @Benefi WHERE MARCA_ = @Marca AND CUENTA_ = @Cuenta";

                int result = await Context.DB.connection.ExecuteAsync(sql, new
                {
                    Marca = b.MARCA,
                    Cuenta = b.CUENTA,
                    Benefi = b.BENEFI
                });

                // Returns false when no row matches the brand and account, because an update never
                // creates a missing row.
                return result > 0;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "ModificarBeneficioXMarca: " + ex.Message);
                return false;
            }
        }

        public async Task<bool> EliminarBeneficioXMarcaAsync(int cuenta, int id)
        {
            try
            {
                // id is matched against MARCA_, so only that brand's row for this account is
                // deleted.
                string sql = "DELETE FROM TBBENEFI_MARCA WHERE MARCA_ = @Id AND CUENTA_ = @Cuenta";

                int result = await Context.DB.connection.ExecuteAsync(sql, new { Id = id, Cuenta = cuenta });

                return result > 0;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "EliminarBeneficioXMarca: " + ex.Message);
                return false;
            }
        }

        public async Task<IEnumerable<BeneficioXRubroModel>> ObtenerBeneficiosXRubroAsync(int cuenta)
        {
            try
            {
                string sql = "SELECT * FROM TBBENEFI_RUBRO WHERE CUENTA_ = @cuenta";
                return await Context.DB.connection.QueryAsync<BeneficioXRubroModel>(sql, new { cuenta });
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "ObtenerBeneficiosXSubRubro: " + ex.Message);
                return Array.Empty<BeneficioXRubroModel>();
            }
        }

        public async Task<bool> EliminarBeneficioXRubroAsync(int cuenta, int id)
        {
            try
            {
                // id is matched against RUBRO_ here, mirroring the brand delete.
                string sql = "DELETE FROM TBBENEFI_RUBRO WHERE RUBRO_ = @Id AND CUENTA_ = @Cuenta";

                int result = await Context.DB.connection.ExecuteAsync(sql, new { Id = id, Cuenta = cuenta });

                return result > 0;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "EliminarBeneficioXRubro: " + ex.Message);
                return false;
            }
        }

        public async Task<bool> AgregarBeneficioXRubroAsync(BeneficioXRubroModel b)
        {
            try
            {
                string sql = @"
            INSERT INTO TBBENEFI_RUBRO (RUBRO_, CUENTA_, BENEFI_) 
            VALUES (@Rubro, @Cuenta, @Benefi)";

                int result = await Context.DB.connection.ExecuteAsync(sql, new
                {
                    Rubro = b.RUBRO,
                    Cuenta = b.CUENTA,
                    Benefi = b.BENEFI
                });

                return result > 0;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "AgregarBeneficioXSubRubro: " + ex.Message);
                return false;
            }
        }

        public async Task<bool> ModificarBeneficioXRubroAsync(BeneficioXRubroModel b)
        {
            try
            {
                // The same negative-markup rule as for brands applies, but the rejection is not
                // logged.
                if (b.BENEFI < 0)
                    return false;

                string sql = @"
            UPDATE TBBENEFI_RUBRO 
            SET BENEFI_ = @Benefi 
            WHERE RUBRO_ = @Subrubro AND CUENTA_ = @Cuenta";

                int result = await Context.DB.connection.ExecuteAsync(sql, new
                {
                    Subrubro = b.RUBRO,
                    Cuenta = b.CUENTA,
                    Benefi = b.BENEFI
                });

                return result > 0;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "ModificarBeneficioXSubRubro: " + ex.Message);
                return false;
            }
        }

        public async Task<List<AtributosXArticuloModel>> ObtenerAtributosXArticuloAsync(string articulo)
        {
            try
            {
                // The query text and its parameters both come from Context.Queries, and Dapper
                // binds Parametros to that text.
                SQLResult SQResult= Context.Queries.Articulos.QConsultarAtributosXArticuloWeb(articulo);
                var atributos = await Context.DB.connection.QueryAsync<AtributosXArticuloModel>(SQResult.Query, SQResult.Parametros);
                
                // The sequence is copied into a new List to match the declared return type.
                List<AtributosXArticuloModel> dt = new List<AtributosXArticuloModel>();
                dt.AddRange(atributos);
                return dt;

            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "ObtenerAtributosXArticuloAsync: " + ex.Message);
            }
            finally
            {
                // Closes the shared connection on every exit, including the successful return.
                Context.DB.connection.Close();
            }
            // Only reached after a logged exception, so the caller gets an empty list.
            return new List<AtributosXArticuloModel>();
        }

        /// <summary>
        /// Adds " WHERE " only when the text contains no "WHERE" in any letter case. For example,
        /// "X = 5" becomes "SELECT * FROM MARCAS  WHERE X = 5", while an empty text reads the whole
        /// table and returns its first row.
        /// </summary>
        public async Task<Marca> ObtenerMarcaAsync(string where = "")
        {
            // Asegurar prefijo "WHERE"
            if (!string.IsNullOrWhiteSpace(where) && !where.ToUpper().Contains("WHERE"))
            {
                where = " WHERE " + where;
            }
            // The caller's text is joined into the SQL exactly as given, with no parameters, so it
            // must be valid SQL for this table.
            string sql = "SELECT * FROM MARCAS " + where;

            var result = await Context.DB.connection.QueryAsync<Marca>(sql);
            // FirstOrDefault returns null when no row matches.
            return result.FirstOrDefault();
        }


        #region rubros y subrubros
        public async Task<IEnumerable<Rubro>> ObtenerRubrosAsync()
        {
            // Returns every category row, and exceptions reach the caller.
            string sql = "SELECT * FROM RUBROS";
            return await Context.DB.connection.QueryAsync<Rubro>(sql);
        }

        public async Task<IEnumerable<Subrubro>> ObtenerSubRubrosAsync()
        {
            string sql = "SELECT * FROM SUBRUBSR";
            return await Context.DB.connection.QueryAsync<Subrubro>(sql);
        }
        /// <summary>
        /// Uses the same WHERE handling as ObtenerMarcaAsync, against SUBRUBSR, and returns null
        /// when no row matches.
        /// </summary>
        public async Task<Subrubro> ObtenerSubRubroAsync(string where = "")
        {
            // Asegurar prefijo "WHERE"
            if (!string.IsNullOrWhiteSpace(where) && !where.ToUpper().Contains("WHERE"))
            {
                where = " WHERE " + where;
            }
            string sql = "SELECT * FROM SUBRUBSR " + where;

            var result = await Context.DB.connection.QueryAsync<Subrubro>(sql);
            return result.FirstOrDefault();

        }
        /// <summary>
        /// Uses the same WHERE handling as ObtenerMarcaAsync, against RUBROS, and returns the first
        /// matching category or null.
        /// </summary>
        public async Task<Rubro> ObtenerRubroAsync(string where = "")
        {
            // Asegurar prefijo "WHERE"
            if (!string.IsNullOrWhiteSpace(where) && !where.ToUpper().Contains("WHERE"))
            {
                where = " WHERE " + where;
            }
            string sql = "SELECT * FROM RUBROS " + where;

            var result = await Context.DB.connection.QueryAsync<Rubro>(sql);
            return result.FirstOrDefault();

        }

        #endregion

        #region tipos
        /// <summary>
        /// Returns every product type, with no error handling.
        /// </summary>
        public async Task<IEnumerable<TipoProducto>> ObtenerTiposAsync()
        {
            string sql = "SELECT * FROM TIPPRODU";
            return await Context.DB.connection.QueryAsync<TipoProducto>(sql);
        }
        /// <summary>
        /// Uses the same WHERE handling as the other single-row lookups, against TIPPRODU, and
        /// returns null when nothing matches.
        /// </summary>
        public async Task<TipoProducto> ObtenerTipoAsync(string where = "")
        {
            // Asegurar prefijo "WHERE"
            if (!string.IsNullOrWhiteSpace(where) && !where.ToUpper().Contains("WHERE"))
            {
                where = " WHERE " + where;
            }
            string sql = "SELECT * FROM TIPPRODU " + where;

            var result = await Context.DB.connection.QueryAsync<TipoProducto>(sql);
            return result.FirstOrDefault();
        }
        #endregion
    }
}
