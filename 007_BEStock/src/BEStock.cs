/*
 * BEStock keeps one Entorno and passes it to table helpers that are created the first time they
 * are read. It exposes DataTables for callers to fill and runs saves that span several tables.
 * GrabarArticulo writes an article together with its provider, price-list, component, application,
 * family and attribute rows, and reports the outcome as a returned string, so callers compare the
 * result against the success text instead of catching. GrabarImagenArticulo stores an image and
 * its link to an article, and rethrows on failure. Both call InicioTransaccion first, then
 * FinTransaccion on success or RollbackTransaccion in their catch.
 */
using App.Resources;
using SylaVel;
using Comunes;
using FirebirdSql.Data.FirebirdClient;
using SqlKata;
using SqlKata.Compilers;
using System;
using System.Collections.Generic;
using System.Data;
using UtilData;

namespace BE_Stock
{
    public partial class BEStock
    {
        /// <summary>
        /// This environment is handed to every helper the lazy getters create. Replacing it later
        /// only affects helpers not yet built, because existing ones keep the instance they were
        /// constructed with.
        /// </summary>
        public Entorno Context;
        /// <summary>
        /// Backing fields for the lazily created helpers below. Each stays null until its property
        /// is first read or is assigned through the setter.
        /// </summary>
        ARTICULOS Articu_;
        LISTAPRECIOS priceLists;
        SUBRUBROS_ART SubRubArt_;
        GRUPO_ART GrupoArt_;
        SERIALES Serial_;
        LOGREPARTOS LogRep_;
        /// <summary>
        /// Backs DetPed, and is read and written both through this public field and through that
        /// property.
        /// </summary>
        public DataTable orderDetails;
        public int DepositoxDefecto = 0;
        /// <summary>
        /// One SqlKata compiler per BEStock instance, producing Firebird SQL text from SqlKata
        /// queries.
        /// </summary>
        public SqlKata.Compilers.FirebirdCompiler compiler = new FirebirdCompiler();
        public BEStock(Entorno valEN)
        {
            Context = valEN;
        }
        public DataTable VehicleTable { get; set; }
        public DataTable OrderTable { get; set; }
        /// <summary>
        /// EN, DtVeh, DtPed and DetPed are second names for Context, VehicleTable, OrderTable and
        /// orderDetails. Writing through either name changes the same storage.
        /// </summary>
        public Entorno EN { get => Context; set => Context = value; }
        public DataTable DtVeh { get => VehicleTable; set => VehicleTable = value; }
        public DataTable DtPed { get => OrderTable; set => OrderTable = value; }
        public DataTable DetPed { get => orderDetails; set => orderDetails = value; }
        /// <summary>
        /// Exposes the dt table of the GrupoArt_ helper, a field it shares with GrupoArt. Only the
        /// GrupoArt getter seeds dt with a new empty DataTable, so what this getter returns on
        /// first use depends on which of the two properties was read first.
        /// </summary>
        public DataTable DtComp
        {
            get
            {
                if (GrupoArt_ == null)
                {
                    GrupoArt_ = new GRUPO_ART(Context);
                }
                return GrupoArt_.dt;
            }

            set
            {
                if (GrupoArt_ == null)
                {
                    GrupoArt_ = new GRUPO_ART(Context);
                }
                GrupoArt_.dt = value;
            }
        }


        /// <summary>
        /// Returns 1 unless the Setear call on Context.PH with the StringTable key returns true, in
        /// which case NUMER1_ converted through NNInt16 is returned. Nothing is cached, so the
        /// lookup runs again on every read.
        /// </summary>
        public Int16 UnidadKilo
        {
            get
            {
                if (Context.PH.Setear(StringTable.끥()))
                {
                    return FuncionesComunes.NNInt16(Context.PH.NUMER1_);
                }
                else
                {
                    return 1;
                }
            }
        }
        #region propiedades
        /// <summary>
        /// This is the lazy pattern shared by the helper properties: the helper is created with
        /// Context on the first get. The setter may store null, which makes the next get build a
        /// fresh instance.
        /// </summary>
        public LOGREPARTOS LogRep
        {
            get
            {
                if (LogRep_ == null)
                {
                    LogRep_ = new LOGREPARTOS(Context);
                }
                return LogRep_;
            }

            set
            {
                LogRep_ = value;
            }
        }


        /// <summary>
        /// Plain auto-property with no lazy creation, so it stays null until a caller assigns it.
        /// </summary>
        public NEGOCIACIONES Negoci { get; set; }
        public SERIALES Serial
        {
            get
            {
                if (Serial_ == null)
                {
                    Serial_ = new SERIALES(Context);
                }
                return Serial_;
            }

            set
            {
                Serial_ = value;
            }
        }
        public ARTICULOS Articles
        {
            get
            {
                if (Articu_ == null)
                {
                    Articu_ = new ARTICULOS(Context);
                }
                return Articu_;
            }

            set
            {
                Articu_ = value;
            }
        }
        /// <summary>
        /// Second name for Articles, sharing Articu_ and its lazy creation. GrabarArticulo reads
        /// CODIGO_ and IVA_ from this shared instance, so callers fill it before saving.
        /// </summary>
        public ARTICULOS Art { get => Articles; set => Articles = value; }
        public LISTAPRECIOS ListaPre
        {
            get
            {
                if (priceLists == null)
                {
                    priceLists = new LISTAPRECIOS(Context);
                }
                return priceLists;
            }

            set
            {
                priceLists = value;
            }
        }
        public SUBRUBROS_ART SubGroup
        {
            get
            {
                if (SubRubArt_ == null)
                {
                    SubRubArt_ = new SUBRUBROS_ART(Context);
                }
                return SubRubArt_;
            }

            set
            {
                SubRubArt_ = value;
            }
        }
        public GRUPO_ART GrupoArt
        {
            get
            {
                if (GrupoArt_ == null)
                {
                    // Unlike DtComp, this getter gives a newly built helper an empty DataTable in
                    // dt.
                    GrupoArt_ = new GRUPO_ART(Context) { dt = new DataTable() };
                }
                return GrupoArt_;
            }

            set
            {
                GrupoArt_ = value;
            }
        }
        #endregion
        #region Articulos
        /// <summary>
        /// Short overload that passes null for the deleted-row lists, the component table, oldCod
        /// and the log. As a result, no removed rows are deleted one by one, no components are
        /// written and nothing is logged. In the modify case the criterion takes its fallback
        /// fragment because oldCod is empty.
        /// </summary>
        public string GrabarArticulo(string sOpera, DataTable dtPro, DataTable dtLis, DataTable dtAplicaciones, DataTable dtFamiliasXArt, DataTable dtAtributos)
        {
            // Log is a ref parameter in the full overload, so a local variable is needed to pass
            // null.
            LOGS nulo = null;
            return GrabarArticulo(sOpera, dtPro, dtLis, null, null, null, dtAplicaciones, null, dtFamiliasXArt, null, dtAtributos, null, ref nulo);
        }
        /// <summary>
        /// Saves the article held in Articles according to sOpera, which must match one of three
        /// StringTable codes: the first adds it with Agregar, the second updates it with Modificar,
        /// and the third deletes it along with its dependent rows. For add and modify, the supplied
        /// tables are then written row by row. Returns the StringTable success text, or the message
        /// of the first exception after rolling back.
        /// </summary>
        public string GrabarArticulo(string sOpera, DataTable dtPro, DataTable dtLis,
                                        List<DataRow> lisPreBorrados, List<DataRow> lisCompBorrados, DataTable dtComp,
                                        DataTable dtAplicaciones, List<DataRow> listaAplicacionesBorradas,
                                        DataTable dtFamiliasXArt, List<DataRow> listaFamiliasXArtBorradas,
                                        DataTable dtAtributosXArticulo, String oldCod, ref LOGS Log)
        {
            // Any exception inside the try ends in the catch. This includes one from
            // InicioTransaccion itself and invalid casts on row values.
            try
            {
                Context.DB.InicioTransaccion();
                // Each helper is created fresh per call and reused across loop iterations. Its key
                // fields are overwritten before each Agregar, Modificar, Eliminar or Validar.
                ARTICULOS_X_PROVEEDOR ArtProve = new ARTICULOS_X_PROVEEDOR(Context);
                PRECIOS_X_LISTAPRE PrListaPre = new PRECIOS_X_LISTAPRE(Context);
                GRUPO_ART GrArt = new GRUPO_ART(Context);
                ARTICULOS_APLICACIONES ArtApl = new ARTICULOS_APLICACIONES(Context);
                FAMILIAS_ARTICULOS FamiliasXArt = new FAMILIAS_ARTICULOS(Context);
                ATRIBUTOS_ARTICULOS AtributosXArticulo = new ATRIBUTOS_ARTICULOS(Context);
                // Mens collects the detail text from helper calls and is appended to each
                // exception message.
                string Mens = StringTable.뀭();
                // Rejects any other operation code before anything is written.
                if (sOpera != StringTable.뀂() && sOpera != StringTable.뀌() && sOpera != StringTable.끣())
                    throw new Exception(StringTable.뀣());

                if (sOpera == StringTable.뀂())
                {
                    if (!Articles.Agregar(false, ref Mens))
                        throw new Exception(StringTable.끆() + Mens);
                }
                if (sOpera == StringTable.뀌())
                {
                    // The criterion for the update uses oldCod, quoted through SQLTexto, when
                    // given, and otherwise a fixed fragment. This way the row is matched by oldCod
                    // rather than by the values now in Articles.
                    string Criterio = StringTable.뀤();
                    Criterio += FuncionesComunes.NNString(FuncionesComunes.IIf(string.IsNullOrEmpty(oldCod), StringTable.끄(), FuncionesComunes.SQLTexto(oldCod)));
                    if (!Articles.Modificar(Criterio, ref Mens))
                        throw new Exception(StringTable.끞() + Mens);

                    // Removed price rows are deleted one at a time, keyed by article, list and
                    // effective date taken from each DataRow.
                    if (lisPreBorrados != null)
                        if (lisPreBorrados.Count > 0)
                            foreach (DataRow drLisPre in lisPreBorrados)
                            {
                                PrListaPre.CODART_ = Articles.CODIGO_;
                                PrListaPre.LISTA_ = FuncionesComunes.NNInt16(drLisPre[StringTable.끌()]);
                                PrListaPre.FECVIG_ = FuncionesComunes.NNDate(drLisPre[StringTable.꿸()]);
                                if (!PrListaPre.Eliminar(StringTable.뀭(), false, ref Mens))
                                    throw new Exception(StringTable.뀲() + Mens);
                            }

                    // All provider and component rows for the article are deleted, using a
                    // criterion built from CODIGO_ with single quotes doubled. The provider loop
                    // below then re-adds every row in dtPro, so that table must hold the complete
                    // set, not just the changes.
                    if (!ArtProve.Eliminar(StringTable.뀒() + Articles.CODIGO_?.Replace("'", "''") + StringTable.꿼(), false, ref Mens))
                        throw new Exception(StringTable.뀪() + Mens);
                    if (!GrArt.Eliminar(StringTable.끅() + Articles.CODIGO_?.Replace("'", "''") + StringTable.꿼(), false, ref Mens))
                        throw new Exception(StringTable.끠() + Mens);

                    // Removed application rows are keyed by article, model and order. The direct
                    // casts need int and short values, so any other type or DBNull throws
                    // InvalidCastException and rolls the save back.
                    if (listaAplicacionesBorradas != null)
                        if (listaAplicacionesBorradas.Count > 0)
                            foreach (DataRow drApl in listaAplicacionesBorradas)
                            {
                                ArtApl.CODART_ = Articles.CODIGO_;
                                ArtApl.MODELO_ = (int)drApl[StringTable.끯()];
                                ArtApl.ORDEN_ = (short)drApl[StringTable.뀆()];
                                if (!ArtApl.Eliminar(StringTable.뀭(), false, ref Mens))
                                    throw new Exception(StringTable.끊() + Mens);
                            }

                    // Removed family links are matched on type, origin (this article), destination
                    // and order.
                    if (listaFamiliasXArtBorradas != null)
                        if (listaFamiliasXArtBorradas.Count > 0)
                            foreach (DataRow drFaXArt in listaFamiliasXArtBorradas)
                            {
                                FamiliasXArt.TIPO_ = (short)drFaXArt[StringTable.끛()];
                                FamiliasXArt.ORIGEN_ = Articles.CODIGO_;
                                FamiliasXArt.DESTINO_ = drFaXArt[StringTable.뀝()].ToString();
                                FamiliasXArt.ORDEN_ = (short)drFaXArt[StringTable.뀆()];
                                if (!FamiliasXArt.Eliminar(StringTable.뀭(), false, ref Mens))
                                    throw new Exception(StringTable.끊() + Mens);
                            }
                }
                // In the delete path, dependent component, price, application, family and
                // attribute rows are removed before the article itself. Any failed step throws
                // into the rollback.
                if (sOpera == StringTable.끣())
                {
                    if (!GrArt.Eliminar(StringTable.끅() + Articles.CODIGO_?.Replace("'", "''") + StringTable.꿼(), false, ref Mens))
                        throw new Exception(StringTable.끠() + Mens);
                    if (!PrListaPre.Eliminar(StringTable.뀿() + Articles.CODIGO_?.Replace("'", "''") + StringTable.꿼(), false, ref Mens))
                        throw new Exception(StringTable.뀦() + Mens);
                    if (!ArtApl.Eliminar(StringTable.뀿() + Articles.CODIGO_?.Replace("'", "''") + StringTable.꿼(), false, ref Mens))
                        throw new Exception(StringTable.뀯() + Mens);
                    if (!FamiliasXArt.Eliminar(StringTable.끋() + Articles.CODIGO_?.Replace("'", "''") + StringTable.꿼(), false, ref Mens))
                        throw new Exception(StringTable.뀘() + Mens);
                    if (!AtributosXArticulo.Eliminar(StringTable.뀿() + Articles.CODIGO_?.Replace("'", "''") + StringTable.꿼(), false, ref Mens))
                        throw new Exception(StringTable.끃() + Mens);

                    if (!Articles.Eliminar(StringTable.뀭(), false, ref Mens))
                        throw new Exception(StringTable.끐() + Mens);
                    Mens = StringTable.뀥();
                    if (Log != null)
                        Context.GrabarLog(Log.CASOUS_, Log.OBSERV_, Log.PKNUME_, Log.PKTEXT_);
                }
                else
                {
                    // The add and modify paths share this block.
                    if (dtPro != null)
                    {
                        // AcceptChanges drops rows in the Deleted state and marks the rest
                        // Unchanged, so the loop only sees live rows and never reads a deleted
                        // one. It also alters the caller's table.
                        dtPro.AcceptChanges();
                        foreach (DataRow drPro in dtPro.Rows)
                        {
                            ArtProve.ARTICU_ = Articles.CODIGO_;
                            ArtProve.PRECIO_ = FuncionesComunes.NNDecimal(drPro[StringTable.끉()]);
                            ArtProve.PROCES_ = FuncionesComunes.NNInt16(drPro[StringTable.뀚()]);
                            // A process value read as 0 is stored as 1.
                            if (ArtProve.PROCES_ == 0)
                            {
                                ArtProve.PROCES_ = 1;
                            }
                            ArtProve.PROVEE_ = FuncionesComunes.NNInt32(drPro[StringTable.뀏()]);
                            ArtProve.STRDES_ = FuncionesComunes.NNString(drPro[StringTable.끀()]);
                            // Rows whose provider reads as 0 are skipped entirely, not saved.
                            if (ArtProve.PROVEE_ > 0) //es cero cuando es nuevo
                            {
                                if (!ArtProve.Agregar(false, ref Mens))
                                    throw new Exception(StringTable.꿽() + Mens);
                            }
                        }
                    }
                    if (dtLis != null)
                    {
                        dtLis.AcceptChanges();
                        foreach (DataRow drLis in dtLis.Rows)
                        {
                            PrListaPre.CODART_ = Articles.CODIGO_;
                            PrListaPre.LISTA_ = FuncionesComunes.NNInt16(drLis[StringTable.끌()]);
                            PrListaPre.FECVIG_ = FuncionesComunes.NNDate(drLis[StringTable.꿸()]);
                            // Validar decides the path. When it returns true, the COMISI_, MAXBON_
                            // and PRECIO_ held by PrListaPre are compared with the row's values,
                            // and only a difference triggers Modificar and a log entry. Unchanged
                            // rows are left as stored.
                            if (PrListaPre.Validar())
                            {
                                if (PrListaPre.COMISI_ != FuncionesComunes.NNDecimal(drLis[StringTable.끱()]) ||
                                    PrListaPre.MAXBON_ != FuncionesComunes.NNDecimal(drLis[StringTable.끖()]) ||
                                    PrListaPre.PRECIO_ != FuncionesComunes.NNDecimal(drLis[StringTable.뀩()]))
                                {
                                    // The log text records the key, then the old values, then the
                                    // new ones. The old values must be read before the assignments
                                    // below overwrite them.
                                    string LogStr = StringTable.끍() + PrListaPre.CODART_ +
                                                    StringTable.끫() + PrListaPre.LISTA_.ToString() +
                                                    StringTable.뀵() + PrListaPre.FECVIG_.ToShortDateString() + StringTable.뀴();
                                    LogStr += StringTable.뀋();
                                    // The second figure is the price with IVA_ applied: PRECIO_
                                    // times (1 + IVA_ / 100). With a decimal IVA_ of 21, a price
                                    // of 100 logs 121.
                                    LogStr += StringTable.뀎() + PrListaPre.PRECIO_.ToString(StringTable.꿶()) + StringTable.끘() +
                                                         (PrListaPre.PRECIO_ * (1 + (Articles.IVA_ / 100))).ToString(StringTable.꿶()) + StringTable.뀴();
                                    LogStr += StringTable.뀺() + PrListaPre.COMISI_.ToString(StringTable.꿶()) + StringTable.뀴();
                                    LogStr += StringTable.뀷() + PrListaPre.MAXBON_.ToString(StringTable.꿶()) + StringTable.뀴();

                                    PrListaPre.COMISI_ = FuncionesComunes.NNDecimal(drLis[StringTable.끱()]);
                                    PrListaPre.MAXBON_ = FuncionesComunes.NNDecimal(drLis[StringTable.끖()]);
                                    PrListaPre.PRECIO_ = FuncionesComunes.NNDecimal(drLis[StringTable.뀩()]);
                                    LogStr += StringTable.끑();
                                    LogStr += StringTable.뀎() + PrListaPre.PRECIO_.ToString(StringTable.꿶()) + StringTable.끘() +
                                                         (PrListaPre.PRECIO_ * (1 + (Articles.IVA_ / 100))).ToString(StringTable.꿶()) + StringTable.뀴();
                                    LogStr += StringTable.뀺() + PrListaPre.COMISI_.ToString(StringTable.꿶()) + StringTable.뀴();
                                    LogStr += StringTable.뀷() + PrListaPre.MAXBON_.ToString(StringTable.꿶()) + StringTable.뀴();

                                    if (!PrListaPre.Modificar(StringTable.뀭(), ref Mens))
                                        throw new Exception(StringTable.뀖() + Mens);

                                    // This log entry uses LogStr in place of Log.OBSERV_, and is
                                    // written only when a Log was passed.
                                    if (Log != null)
                                        Context.GrabarLog(Log.CASOUS_, LogStr,
                                            Log.PKNUME_,
                                            Log.PKTEXT_);
                                }
                            }
                            else
                            {
                                // When Validar returns false, a new row for this article, list and
                                // date is added with the row's values.
                                PrListaPre.COMISI_ = FuncionesComunes.NNDecimal(drLis[StringTable.끱()]);
                                PrListaPre.MAXBON_ = FuncionesComunes.NNDecimal(drLis[StringTable.끖()]);
                                PrListaPre.PRECIO_ = FuncionesComunes.NNDecimal(drLis[StringTable.뀩()]);
                                if (!PrListaPre.Agregar(false, ref Mens))
                                    throw new Exception(StringTable.뀔() + Mens);
                            }
                        }
                    }
                    if (dtComp != null)
                    {
                        dtComp.AcceptChanges();
                        foreach (DataRow rComp in dtComp.Rows)
                        {
                            // Components are keyed by parent (this article) and child code.
                            // Validar chooses between updating the quantity and adding a new
                            // component.
                            GrArt.PADRE_ = Articles.CODIGO_;
                            GrArt.HIJO_ = FuncionesComunes.NNString(rComp[StringTable.끜()]);
                            if (GrArt.Validar()) //Le cambié la cantidad
                            {
                                GrArt.CANTID_ = FuncionesComunes.NNDecimal(rComp[StringTable.뀰()]);
                                if (!GrArt.Modificar(StringTable.뀭(), ref Mens))
                                    throw new Exception(StringTable.끴() + Mens);
                            }
                            else
                            {
                                GrArt.CANTID_ = FuncionesComunes.NNDecimal(rComp[StringTable.뀰()]);
                                if (!GrArt.Agregar(false, ref Mens))
                                    throw new Exception(StringTable.끦() + Mens);
                            }
                        }
                    }
                    if (dtAplicaciones != null)
                    {
                        dtAplicaciones.AcceptChanges();
                        foreach (DataRow rApl in dtAplicaciones.Rows)
                        {
                            ArtApl.CODART_ = Articles.CODIGO_;
                            ArtApl.MODELO_ = (int)rApl[StringTable.끯()];
                            // The order is read with NNInt16 here, while MODELO_ still uses a
                            // direct int cast.
                            Int16 nro = FuncionesComunes.NNInt16(rApl[StringTable.뀆()]);
                            if (ArtApl.Validar())
                            {
                                ArtApl.ORDEN_ = nro;
                                if (!ArtApl.Modificar(StringTable.뀭(), ref Mens))
                                    throw new Exception(StringTable.끎() + Mens);
                            }
                            else
                            {
                                ArtApl.ORDEN_ = nro;
                                if (!ArtApl.Agregar(false, ref Mens))
                                    throw new Exception(StringTable.뀸() + Mens);
                            }
                        }
                    }
                    if (dtFamiliasXArt != null)
                    {
                        dtFamiliasXArt.AcceptChanges();
                        foreach (DataRow rFaXArt in dtFamiliasXArt.Rows)
                        {
                            FamiliasXArt.TIPO_ = FuncionesComunes.NNInt16(rFaXArt[StringTable.끛()]);
                            FamiliasXArt.ORIGEN_ = Articles.CODIGO_;
                            var nro = FuncionesComunes.NNInt16(rFaXArt[StringTable.뀆()]);
                            FamiliasXArt.ORDEN_ = nro;

                            // The family type decides where the link points. When SINDES_ is set,
                            // DESTINO_ is the article itself and the description comes from one
                            // column; otherwise destination and description come from other
                            // columns of the row. An unknown type aborts the whole save.
                            FAMILIAS_TIPO FamiliasTipo = new FAMILIAS_TIPO(Context) { NUMERO_ = FamiliasXArt.TIPO_ };
                            if (FamiliasTipo.Validar())
                            {
                                if (FamiliasTipo.SINDES_)
                                {
                                    FamiliasXArt.DESTINO_ = FamiliasXArt.ORIGEN_;
                                    FamiliasXArt.DESCRI_ = FuncionesComunes.NNString(rFaXArt[StringTable.끩()]);
                                }
                                else
                                {
                                    FamiliasXArt.DESTINO_ = rFaXArt[StringTable.뀝()].ToString();
                                    FamiliasXArt.DESCRI_ = FuncionesComunes.NNString(rFaXArt[StringTable.뀫()]);
                                }
                            }
                            else
                            {
                                throw new Exception(StringTable.끂());
                            }



                            // The description is kept aside before Validar and restored after it.
                            // This way Modificar writes the row's description even if Validar
                            // loads stored field values into FamiliasXArt.
                            string descri = FamiliasXArt.DESCRI_;
                            if (FamiliasXArt.Validar())
                            {
                                FamiliasXArt.DESCRI_ = descri;
                                if (!FamiliasXArt.Modificar(StringTable.뀭(), ref Mens))
                                    throw new Exception(StringTable.끏() + Mens);
                            }
                            else
                            {
                                // ORDEN_ is assigned again before Agregar, because Validar ran
                                // after the first assignment.
                                FamiliasXArt.ORDEN_ = nro;
                                if (!FamiliasXArt.Agregar(false, ref Mens))
                                    throw new Exception(StringTable.끤() + Mens);
                            }
                        }
                    }
                    if (dtAtributosXArticulo != null)
                    {
                        dtAtributosXArticulo.AcceptChanges();
                        foreach (DataRow rFaXArt in dtAtributosXArticulo.Rows)
                        {
                            AtributosXArticulo.CODART_ = Articles.CODIGO_;
                            // Attribute, value and option use direct casts, so the columns must
                            // hold int, string and int. A DBNull in any of them fails the cast and
                            // rolls the save back.
                            AtributosXArticulo.ATRIBUTO_ = (int)rFaXArt[StringTable.뀃()];
                            String valor = (String)rFaXArt[StringTable.뀄()];
                            int opcion = (int)rFaXArt[StringTable.뀕()];

                            if (AtributosXArticulo.Validar())
                            {
                                AtributosXArticulo.VALOR_ = valor;
                                AtributosXArticulo.OPCION_ = opcion;
                                if (!AtributosXArticulo.Modificar(StringTable.뀭(), ref Mens))
                                    throw new Exception(StringTable.뀁() + Mens);
                            }
                            else
                            {
                                AtributosXArticulo.VALOR_ = valor;
                                AtributosXArticulo.OPCION_ = opcion;
                                if (!AtributosXArticulo.Agregar(false, ref Mens))
                                    throw new Exception(StringTable.꿷() + Mens);
                            }
                        }
                    }

                }

                // Written before FinTransaccion, and only after every earlier step succeeded.
                if (Log != null) Context.GrabarLog(Log.CASOUS_, Log.OBSERV_, Log.PKNUME_, Log.PKTEXT_);
                Context.DB.FinTransaccion();
                // Success text. Failures return the exception message instead, so callers tell the
                // two apart by comparing with this value.
                return StringTable.뀥();
            }
            catch (Exception ex)
            {
                // Errors are returned rather than thrown, so the caller gets only ex.Message,
                // without the stack trace.
                Context.DB.RollbackTransaccion();
                return ex.Message;
            }
        }
        #endregion

        #region Imagenes
        /// <summary>
        /// Graba el IMAGENES y el IMG_ART
        /// </summary>
        /// <param name="codArt"></param>
        /// <param name="img"></param>
        /// <param name="Log"></param>
        /// <returns></returns>
        public bool GrabarImagenArticulo(string codArt, IMAGENES img, LOGS Log = null)
        {
            ARTICULOS obArt = new ARTICULOS(Context);
            IMG_ART pImgArt = new IMG_ART(Context);
            String msje = StringTable.뀭();
            try
            {
                Context.DB.InicioTransaccion();

                // The article must already exist: if Validar returns false for CODIGO_, the method
                // throws before the image is stored.
                obArt.CODIGO_ = codArt;
                if (!obArt.Validar())
                    throw new Exception(StringTable.뀡());

                // The image is added first, and its NUMERO_ is read only afterwards, so the link
                // uses whatever number the image holds once Agregar has run. Log is passed only to
                // this call.
                if (!img.Agregar(false, ref msje, Log))
                    throw new Exception(msje);

                pImgArt.CODART_ = obArt.CODIGO_;
                pImgArt.IMAGEN_ = img.NUMERO_;

                // The link row pairs the article code with the image number.
                if (!pImgArt.Agregar(false, ref msje))
                    throw new Exception(msje);

                // This is the only return, and it returns true; every failure goes through the
                // catch, so the method never returns false.
                Context.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                // Unlike GrabarArticulo, this method rethrows after the rollback, so callers must
                // catch. A null img also ends here, as a NullReferenceException.
                Context.DB.RollbackTransaccion();
                throw ex;
            }
        }

        #endregion
    }
}
