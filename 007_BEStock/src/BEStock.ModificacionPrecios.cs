/*
 * Updates article prices, and the price lists and provider costs tied to them, inside database
 * transactions. ModificarPrecios walks a DataTable of articles. It can first create or update a
 * price list, adds articles that do not exist yet, and for rows flagged for a price change either
 * adds or updates a PRECIOS_X_LISTAPRE entry or writes the prices onto the article itself, logging
 * each change through Context.GrabarLog. ModificarPreciosPorLista and ModificarCostosPorProveedor
 * each delete an article's existing child rows and reinsert them from a table. All three start a
 * transaction on Context.DB and roll it back on any exception, so a failure undoes everything the
 * call wrote.
 */
using System;
using SylaVel;
using BE_Queries;
using SqlKata;
using Dapper;
using System.Data;

using Comunes;
using App.Resources;

namespace BE_Stock
{
    public partial class BEStock
    {
        #region[Metodos Precios de los Articulos]
        /// <summary>
        /// When lisPre is null no price list is touched. FecVig left at default(DateTime) means
        /// each row's own effective-date column is used. ArtCosto equal to 1 also copies cost,
        /// bonus, utility and list price onto the article when a list is given. The method returns
        /// true or throws; it never returns false.
        /// </summary>
        public bool ModificarPrecios(DataTable dtArt, LISTAPRECIOS lisPre = null, string UseCase = "MODIARTICU", string Observaciones = "", DateTime FecVig = new DateTime(), int ArtCosto = 0)
        {
            string errMsj = StringTable.뀭();
            try
            {
                // The transaction is opened before any write, so list, article and price changes
                // from every row are committed together or rolled back together.
                Context.DB.InicioTransaccion();

                if (lisPre != null)
                {
                    // A new LISTAPRECIOS is built holding only the list number; when Validar
                    // returns false for that number the list is added before its fields are
                    // copied.
                    this.ListaPre = new LISTAPRECIOS(Context) { NUMERO_ = lisPre.NUMERO_ };
                    if (!this.ListaPre.Validar()) // Si no existe la lista de precio, la agrego;
                    {
                        // Each failed save is turned into an exception so the catch block rolls
                        // back the whole batch.
                        if (!this.ListaPre.Agregar(false, ref errMsj)) { throw new Exception(StringTable.뀧뀌() + errMsj); }

                        // The creation is logged under UseCase with the list description and
                        // Observaciones, keyed by the new list number.
                        Context.GrabarLog(UseCase, StringTable.뀧끣() + lisPre.DESCRI_ + StringTable.뀴() + Observaciones, this.ListaPre.NUMERO_, StringTable.뀭());
                    }

                    //modifico la lista con los valores ingresados
                    this.ListaPre.DESCRI_ = lisPre.DESCRI_;
                    this.ListaPre.CATEGO_ = lisPre.CATEGO_;
                    this.ListaPre.FACTOR_ = lisPre.FACTOR_;
                    this.ListaPre.DIAVEN_ = lisPre.DIAVEN_;
                    this.ListaPre.FACSUB_ = lisPre.FACSUB_;
                    this.ListaPre.VALDES_ = lisPre.VALDES_;
                    this.ListaPre.VALHAS_ = lisPre.VALHAS_;

                    // Modificar runs whether the list was just added or already existed, so the
                    // fields copied from lisPre are always written.
                    if (!this.ListaPre.Modificar(StringTable.뀭(), ref errMsj)) { throw new Exception(StringTable.뀧뀣() + errMsj); }
                }

                // One ARTICULOS object is reused for every row; each iteration sets CODIGO_ and
                // then copies the row onto it with SetProperty.
                ARTICULOS oArt = new ARTICULOS(Context);

                foreach (DataRow row in dtArt.Rows)
                {
                    oArt.CODIGO_ = row[StringTable.뀠()].NNString();

                    // Validar is called before SetProperty, and its result is kept so the branch
                    // below depends on whether this code exists.
                    bool art_validado = oArt.Validar();

                    oArt.SetProperty(row);

                    // For an existing article with no list, only the bonus and utility strings are
                    // rewritten. Each string is one column, followed by a separator entry and a
                    // second column when the second is non-empty. For example, with "10" and "5"
                    // the result is "10", the separator, then "5"; with the second column empty it
                    // is just "10".
                    if (art_validado) //si Existe
                    {
                        if (lisPre == null) // si no hay listaPrecio
                        {
                            string mensajeErrorComplemento = StringTable.뀭();

                            // Modificar la bonificacion de Articulo
                            oArt.STRBON_ = row[StringTable.뀧끆()].NNString() + FuncionesComunes.IIf(!string.IsNullOrEmpty(row[StringTable.뀧뀤()].NNString()), StringTable.뀻뀚() + row[StringTable.뀧뀤()].NNString(), StringTable.뀭()).NNString();

                            // Modificar la utilidad del Articulo
                            oArt.STRUTI_ = row[StringTable.뀽()].NNString() + FuncionesComunes.IIf(!string.IsNullOrEmpty(row[StringTable.뀧끄()].NNString()), StringTable.뀻뀚() + row[StringTable.뀧끄()].NNString(), StringTable.뀭()).NNString();

                            if (!oArt.Modificar(StringTable.뀭(), ref mensajeErrorComplemento)) { throw new Exception(StringTable.뀧뀪() + mensajeErrorComplemento); }
                        }
                    }
                    else
                    {
                        string errMsj2 = StringTable.뀭();
                        // Articles that do not exist are added from the row values copied by
                        // SetProperty; a failure aborts the batch with the message from Agregar.
                        if (!oArt.Agregar(false, ref errMsj2)) { throw new Exception(errMsj2); }
                    }

                    // Price work happens only when the row's flag column reads 1 as Int16. Any
                    // other value leaves prices alone, though the article itself may already have
                    // been added or modified above.
                    if (row[StringTable.뀧끞()].NNInt16() == 1) //Si debe actualizar el precio
                    {
                        // The list path needs a list whose NUMERO_ is not 0. Otherwise the else
                        // branch writes the price directly on the article.
                        if (lisPre != null && lisPre.NUMERO_ != 0)
                        {
                            // With ArtCosto equal to 1 the article also receives the list-row
                            // cost, bonus, utility and price before the list entry is handled.
                            if (ArtCosto == 1)
                            {
                                oArt.COSREP_ = row[StringTable.끬()].NNDecimal();

                                // Modificar la bonificacion de Articulo
                                oArt.STRBON_ = row[StringTable.뀧끌()].NNString() + FuncionesComunes.IIf(!string.IsNullOrEmpty(row[StringTable.뀧뀤()].NNString()), StringTable.뀻뀚() + row[StringTable.뀧뀤()].NNString(), StringTable.뀭()).NNString();

                                oArt.BONIFI_ = row[StringTable.뀧꿸()].NNDecimal();

                                // Modificar la utilidad del Articulo
                                oArt.STRUTI_ = row[StringTable.뀧뀲()].NNString() + FuncionesComunes.IIf(!string.IsNullOrEmpty(row[StringTable.뀧끄()].NNString()), StringTable.뀻뀚() + row[StringTable.뀧끄()].NNString(), StringTable.뀭()).NNString();

                                oArt.PORUTI_ = row[StringTable.뀧뀒()].NNDecimal();
                                oArt.PRELIS_ = row[StringTable.뀧꿼()].NNDecimal();

                                if (!oArt.Modificar(StringTable.뀭(), ref errMsj)) { throw new Exception(StringTable.뀧뀪() + errMsj); }
                            }

                            //Asigno los parámetros para ver si el precio existe
                            PRECIOS_X_LISTAPRE oPreXLisPreActua = new PRECIOS_X_LISTAPRE(Context);
                            // The price entry is identified by list number, article code and
                            // effective date; FecVig replaces the row's date when it is not
                            // default(DateTime).
                            oPreXLisPreActua.LISTA_ = lisPre.NUMERO_; // Id de lista de precios
                            oPreXLisPreActua.CODART_ = oArt.CODIGO_;
                            oPreXLisPreActua.FECVIG_ = row[StringTable.꿸()].NNDate();

                            if (FecVig != default(DateTime))
                            {
                                oPreXLisPreActua.FECVIG_ = FecVig;
                            }

                            // If an entry already exists for that list, article and date it is
                            // updated; otherwise a new one is added with the same values.
                            if (oPreXLisPreActua.Validar()) // Si ya existe el artículo en la lista de precio
                            {
                                // Modificar la bonificacion de Articulo
                                oPreXLisPreActua.STRBON_ = row[StringTable.뀧끌()].NNString() + FuncionesComunes.IIf(!string.IsNullOrEmpty(row[StringTable.뀧뀤()].NNString()), StringTable.뀻뀚() + row[StringTable.뀧뀤()].NNString(), StringTable.뀭()).NNString();

                                oPreXLisPreActua.BONIFI_ = row[StringTable.뀧꿸()].NNDecimal();

                                // Modificar la utilidad del Articulo
                                oPreXLisPreActua.STRUTI_ = row[StringTable.뀧뀲()].NNString() + FuncionesComunes.IIf(!string.IsNullOrEmpty(row[StringTable.뀧끄()].NNString()), StringTable.뀻뀚() + row[StringTable.뀧끄()].NNString(), StringTable.뀭()).NNString();

                                oPreXLisPreActua.PORUTI_ = row[StringTable.뀧뀒()].NNDecimal();

                                // The old price is read before PRECIO_ is overwritten, so the log
                                // can record both the previous and the new value.
                                decimal PrecioAnterior = oPreXLisPreActua.PRECIO_;

                                oPreXLisPreActua.PRECIO_ = row[StringTable.뀧꿼()].NNDecimal();
                                oPreXLisPreActua.MAXBON_ = row[StringTable.끖()].NNDecimal();

                                if (!oPreXLisPreActua.Modificar(StringTable.뀭(), ref errMsj)) { throw new Exception(StringTable.뀧끅() + errMsj); }

                                // The log line carries list number, article code, old and new
                                // price formatted with a StringTable format, the effective date
                                // and Observaciones.
                                this.Context.GrabarLog(
                                    UseCase,
                                    StringTable.뀧끠() + lisPre.NUMERO_ + StringTable.뀧끯() + oArt.CODIGO_ + StringTable.뀧뀆() + PrecioAnterior.ToString(StringTable.꿶())
                                    + StringTable.뀧끊() + oPreXLisPreActua.PRECIO_.ToString(StringTable.꿶())
                                    + StringTable.뀧끛() + oPreXLisPreActua.FECVIG_.ToShortDateString() + StringTable.뀴() + Observaciones,
                                    0,
                                    oArt.CODIGO_
                                    );
                            }
                            else // agrego
                            {
                                // Modificar la bonificacion de Articulo
                                oPreXLisPreActua.STRBON_ = row[StringTable.뀧끌()].NNString() + FuncionesComunes.IIf(!string.IsNullOrEmpty(row[StringTable.뀧뀤()].NNString()), StringTable.뀻뀚() + row[StringTable.뀧뀤()].NNString(), StringTable.뀭()).NNString();

                                oPreXLisPreActua.BONIFI_ = row[StringTable.뀧꿸()].NNDecimal();

                                // Modificar la utilidad del Articulo
                                oPreXLisPreActua.STRUTI_ = row[StringTable.뀧뀲()].NNString() + FuncionesComunes.IIf(!string.IsNullOrEmpty(row[StringTable.뀧끄()].NNString()), StringTable.뀻뀚() + row[StringTable.뀧끄()].NNString(), StringTable.뀭()).NNString();

                                oPreXLisPreActua.PORUTI_ = row[StringTable.뀧뀒()].NNDecimal();

                                oPreXLisPreActua.PRECIO_ = row[StringTable.뀧꿼()].NNDecimal();
                                oPreXLisPreActua.MAXBON_ = row[StringTable.끖()].NNDecimal();

                                // A failed insert aborts the whole batch through the catch block.
                                if (!oPreXLisPreActua.Agregar(false, ref errMsj)) { throw new Exception(StringTable.뀧뀝() + errMsj); }

                                this.Context.GrabarLog(
                                    UseCase,
                                    StringTable.뀧뀿() + lisPre.NUMERO_ + StringTable.뀧끯() + oArt.CODIGO_ + StringTable.뀧뀦() + oPreXLisPreActua.PRECIO_.ToString(StringTable.꿶())
                                    + StringTable.뀧끛() + oPreXLisPreActua.FECVIG_.ToShortDateString() + StringTable.뀴() + Observaciones,
                                     0,
                                    oArt.CODIGO_
                                    );
                            }
                        }
                        else
                        {
                            // Without a usable list the article is checked again with Validar, and
                            // a failure aborts the batch.
                            if (!oArt.Validar()) { throw new Exception(StringTable.뀡()); }

                            // SetProperty is applied again after this Validar call, so the row's
                            // values are the ones that get saved.
                            oArt.SetProperty(row);
                            oArt.COSREP_ = row[StringTable.끬()].NNDecimal();

                            // Modificar la bonificacion de Articulo
                            oArt.STRBON_ = row[StringTable.뀧끆()].NNString() + FuncionesComunes.IIf(!string.IsNullOrEmpty(row[StringTable.뀧뀤()].NNString()), StringTable.뀻뀚() + row[StringTable.뀧뀤()].NNString(), StringTable.뀭()).NNString();

                            // This branch reads a different set of columns from the list branch
                            // for bonus, utility, percentage and list price.
                            oArt.BONIFI_ = row[StringTable.끒()].NNDecimal();

                            // Modificar la utilidad del Articulo
                            oArt.STRUTI_ = row[StringTable.뀽()].NNString() + FuncionesComunes.IIf(!string.IsNullOrEmpty(row[StringTable.뀧끄()].NNString()), StringTable.뀻뀚() + row[StringTable.뀧끄()].NNString(), StringTable.뀭()).NNString();

                            oArt.PORUTI_ = row[StringTable.끚()].NNDecimal();
                            oArt.PRELIS_ = row[StringTable.뀅()].NNDecimal();

                            if (!oArt.Modificar(StringTable.뀭(), ref errMsj)) { throw new Exception(StringTable.뀧뀪() + errMsj); }

                            Context.GrabarLog(
                                UseCase,
                                StringTable.뀧뀯() + oArt.CODIGO_ + StringTable.뀧끋() + oArt.PRELIS_.ToString(StringTable.꿶()) + StringTable.뀴() + Observaciones,
                                0,
                                oArt.CODIGO_
                                );
                        }
                    }
                }

                // The commit happens only after every row succeeds; one failing row discards all
                // earlier rows as well.
                Context.DB.FinTransaccion();

                return true;
            }
            catch (Exception ex)
            {
                Context.DB.RollbackTransaccion();

                // After rollback, a generic StringTable message is thrown with the original
                // exception kept as the inner exception.
                throw new Exception(StringTable.뀧뀘(), ex);
            }
        }
        /// <summary>
        /// With dtPreciosPorLista null only the delete runs, which leaves the article with no
        /// price-list rows. Errors are swallowed and reported only as false.
        /// </summary>
        private bool ModificarPreciosPorLista(DataTable dtPreciosPorLista, string codArt)
        {
            #region[Reglas de negocio]
            /********************************
            * como la lista no tiene relacion con el articulo de manera directa en la tabla se
             * elinina primero todas las reficerancia de de ese articulo en todas las listas 
             * y se crea de nuevo
            */
            #endregion
            try
            {
                Context.DB.InicioTransaccion();
                // Single quotes in codArt are doubled before it is concatenated into the delete
                // text; a null codArt adds nothing to the string.
                string sql = StringTable.뀧끃() + codArt?.Replace("'", "''") + StringTable.끮끌();
                Context.DB.Execute(sql);

                if (dtPreciosPorLista != null)
                {
                    foreach (DataRow row in dtPreciosPorLista.Rows)
                    {
                        // Each row becomes one PRECIOS_X_LISTAPRE for codArt, with the list number
                        // read as Int16 and the effective date as DateTime.
                        PRECIOS_X_LISTAPRE oTabla = new PRECIOS_X_LISTAPRE(Context)
                        {
                            CODART_ = codArt,
                            LISTA_ = row[StringTable.끌()].NNInt16(),
                            PRECIO_ = row[StringTable.뀩()].NNDecimal(),
                            COMISI_ = row[StringTable.끱()].NNDecimal(),
                            MAXBON_ = row[StringTable.끖()].NNDecimal(),
                            FECVIG_ = row[StringTable.꿸()].NNDateTime()
                        };

                        string errMsj = StringTable.뀭();
                        if (!oTabla.Agregar(false, ref errMsj)) { throw new Exception(errMsj); }
                    }
                }
                Context.DB.FinTransaccion();

                return true;
            }
            catch (Exception)
            {
                Context.DB.RollbackTransaccion();
                // The exception is discarded, so callers see only false after the rollback.
                return false;
            }
        }
        /// <summary>
        /// The article is saved first, and then its provider rows are replaced, all in one
        /// transaction.
        /// </summary>
        private bool ModificarCostosPorProveedor(ARTICULOS Articulo, DataTable dtCostoProv)
        {
            try
            {
                Context.DB.InicioTransaccion();
                string errMsj = StringTable.뀭();
                if (!Articulo.Modificar(StringTable.뀭(), ref errMsj)) { throw new Exception(errMsj); }

                //borro todo lo que tenga el codigo de articulo
                ARTICULOS_X_PROVEEDOR oArtProveedor = new ARTICULOS_X_PROVEEDOR(Context);

                // Every ARTICULOS_X_PROVEEDOR row for the article is removed by a condition built
                // from its code, with single quotes doubled, before the new rows are inserted.
                oArtProveedor.Eliminar(StringTable.뀧끐() + (Articulo.CODIGO_?.Replace("'", "''") + StringTable.꿼()).NNString(), false, ref errMsj, null);

                if (dtCostoProv != null)
                {
                    foreach (DataRow row in dtCostoProv.Rows)
                    {
                        ARTICULOS_X_PROVEEDOR oCostoProv = new ARTICULOS_X_PROVEEDOR(Context)
                        {
                            ARTICU_ = Articulo.CODIGO_,
                            PRECIO_ = row[StringTable.뀩()].NNDecimal(),
                            PROVEE_ = row[StringTable.끮뀺()].NNInt32(),
                            STRDES_ = row[StringTable.뀧뀥()].NNString(),
                            PROCES_ = row[StringTable.뀧끉()].NNInt16()
                        };

                        // errMsj is shared by every Agregar call, and a failure rolls back the
                        // article update too.
                        if (!oCostoProv.Agregar(false, ref errMsj, null)) { throw new Exception(errMsj); }
                    }
                }
                Context.DB.FinTransaccion();

                return true;
            }
            catch (Exception)
            {
                Context.DB.RollbackTransaccion();
                // Any exception becomes false after rollback, with no message returned to the
                // caller.
                return false;
            }
        }

        #endregion
    }
}
