/*
 * Reads an accounting entry and the rows linked to it into a DataSet, and writes such a DataSet
 * back as a new entry through the Entorno passed to the Save methods. While writing, each
 * referenced row is looked up in the target or created there, and source ids are replaced by the
 * ids found or created. Eliminar, EliminarAsiManual and Anular unwind an entry's cash, bank,
 * coupon, application and serial links inside one transaction. The remaining methods import, save
 * and search the chart of accounts and build the imputation list. All database work adds named
 * parameters to Entorno.DB and then runs a named query or command.
 */
using BE_Comprobantes;
using BE_Contabilidad;
using SylaVel;
using BE_Tesoreria;
using BE_Ventas;
using System;
using System.Data;
using System.Text;
using System.Linq;
using Microsoft.VisualBasic.FileIO;
using Microsoft.VisualBasic.CompilerServices;
using System.Security.Cryptography;
using Microsoft.VisualBasic;
using System.Data.OleDb;
using static Comunes.FuncionesComunes;
using Comunes;
namespace JaldaVan
{
    /// <summary>
    /// Each method builds one business object per table, sets its key, and calls Validar,
    /// Consultar, Agregar, Modificar or Eliminar on it. The class holds no state of its own beyond
    /// EN.
    /// </summary>
    public class ContableBW
    {
        /// <summary>
        /// Shared environment for lookups, deletes, voids and chart-of-accounts work; its DB object
        /// carries the pending parameters and the open transaction. The Save methods write through
        /// the Entorno passed as ENr, but still read EN in places: EN.PH in SaveAsiManual and the
        /// COMPROBANTES lookup in SaveMovContables.
        /// </summary>
        public Entorno EN;
        /// <summary>
        /// Leaves EN null. Assign EN before calling any method that reaches it, which is every
        /// method except FormatoLineaPlan and ExtractValor.
        /// </summary>
        public ContableBW() :base()
        {
        }
        /// <summary>
        /// Binds the instance to the environment used by the EN-based reads, deletes, voids and
        /// plan operations.
        /// </summary>
        public ContableBW(Entorno valEN) 
        {
            EN = valEN;
        }
        /// <summary>
        /// Fills ds with entry nAsi and every table linked to it, in a fixed order. The order is:
        /// header, user, detail lines and cost centers, movement header, taxes, price list, item
        /// lines, the optional article catalog, the current account with its lookups, and the
        /// titular account's copies. After those come the cash link and the cheque, bank, coupon,
        /// application, serial, sales, concept and retention tables. Tables read through Validar
        /// are added only when their row exists. Tables read through Consultar are added even when
        /// empty, so their presence alone does not show that rows exist.
        /// </summary>
        public void GetMovContable(int nAsi, DataSet ds, bool ConForaneas) 
        {
            if (ds == null)
            {
                ds = new DataSet();
            }
            else
            {
                // Clear removes rows but keeps the tables. A DataSet reused from an earlier call
                // would therefore still hold tables with the names added below, and
                // DataSet.Tables.Add throws DuplicateNameException on a repeated name, so pass a
                // DataSet without those tables.
                ds.Clear();
            }
            ASIENTOS AsientosCls = new ASIENTOS(EN);
            AsientosCls.NUMERO_ = nAsi;
            // Validar looks the header up by NUMERO_. When it succeeds, the fields read below,
            // such as RESPON_, come from that row. A missing entry throws before any other table
            // is added.
            if (AsientosCls.Validar())
            {
                ds.Tables.Add(AsientosCls.dt);
            }
            else
            {
                // The message includes the requested number, so the caller can tell which entry
                // was missing.
                throw new Exception("Número de Asiento NO encontrado, numero: " + AsientosCls.NUMERO_.ToString());
            }
            USUARIOS USUARIOSCls = new USUARIOS(EN);
            // The responsible user is taken from the header's RESPON_ and added only when found.
            USUARIOSCls.NUMERO_ = AsientosCls.RESPON_;
            if (USUARIOSCls.Validar())
                ds.Tables.Add(USUARIOSCls.dt);
            DETASIENTOS DETASIENTOSCls = new DETASIENTOS(EN);
            // Each Consultar here is preceded by its own AddParameter carrying the entry number.
            // When moving or adding a query, keep each AddParameter next to the Consultar it
            // belongs to. These first queries name the parameter ASIENTO.
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", AsientosCls.NUMERO_);
            DETASIENTOSCls.Consultar(DETASIENTOSCls.dt,"ASIMOVCON");
            ds.Tables.Add(DETASIENTOSCls.dt);
            CENTROS_COSTO CENTROS_COSTOCls = new CENTROS_COSTO(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", AsientosCls.NUMERO_);
            // Cost centers come from a query on the entry number and are added even when none are
            // returned.
            CENTROS_COSTOCls.Consultar(CENTROS_COSTOCls.dt,"CENTGEN");
            ds.Tables.Add(CENTROS_COSTOCls.dt);
            MOVCONTABLES MOVCONTABLESCls = new MOVCONTABLES(EN);
            // The movement header is keyed by ASIENT_ rather than NUMERO_. Its LISPRE_, CTACTE_
            // and NUMTIT_ fields drive the price list, account and titular lookups that follow.
            MOVCONTABLESCls.ASIENT_ = AsientosCls.NUMERO_;
            if (MOVCONTABLESCls.Validar())
                ds.Tables.Add(MOVCONTABLESCls.dt);
            DETIMPUESTOS DETIMPUESTOSCls = new DETIMPUESTOS(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",AsientosCls.NUMERO_);
            DETIMPUESTOSCls.Consultar(DETIMPUESTOSCls.dt,"ASIMOVIV");
            ds.Tables.Add(DETIMPUESTOSCls.dt);
            LISTAPRECIOS LISTAPRECIOSCls = new LISTAPRECIOS(EN);
            LISTAPRECIOSCls.NUMERO_ = MOVCONTABLESCls.LISPRE_;
            // The price list is keyed by the movement's LISPRE_ and is added only when it exists.
            if (LISTAPRECIOSCls.Validar()) ds.Tables.Add(LISTAPRECIOSCls.dt);
            DETMOVCONTABLES DETMOVCONTABLESCls = new DETMOVCONTABLES(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",AsientosCls.NUMERO_);
            DETMOVCONTABLESCls.Consultar(DETMOVCONTABLESCls.dt,"ASIMOVIT");
            ds.Tables.Add(DETMOVCONTABLESCls.dt);
            // With ConForaneas false, the six article catalog tables (articles, sub-rubros,
            // rubros, models, brands and locations) are left out, and only the item lines above
            // describe the articles.
            if (ConForaneas)
            {
                ARTICULOS ARTICULOSCls = new ARTICULOS(EN);
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",AsientosCls.NUMERO_);
                ARTICULOSCls.Consultar(ARTICULOSCls.dt,"ADETARTAS");
                ds.Tables.Add(ARTICULOSCls.dt);
                SUBRUBROS_ART SUBRUBROS_ARTCls = new SUBRUBROS_ART(EN);
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",AsientosCls.NUMERO_);
                SUBRUBROS_ARTCls.Consultar(SUBRUBROS_ARTCls.dt,"ADSURUBTS");
                ds.Tables.Add(SUBRUBROS_ARTCls.dt);
                RUBROS_ART RUBROS_ARTCls = new RUBROS_ART(EN);
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",AsientosCls.NUMERO_);
                RUBROS_ARTCls.Consultar(RUBROS_ARTCls.dt,"ADRUBROTS");
                ds.Tables.Add(RUBROS_ARTCls.dt);
                MODELO MODELOCls = new MODELO(EN);
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",AsientosCls.NUMERO_);
                MODELOCls.Consultar(MODELOCls.dt,"ADETMODEL");
                ds.Tables.Add(MODELOCls.dt);
                MARCA MARCACls = new MARCA(EN);
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",AsientosCls.NUMERO_);
                MARCACls.Consultar(MARCACls.dt,"ADETMARCA");
                ds.Tables.Add(MARCACls.dt);
                UBICACIONES_ART UBICACIONES_ARTCls = new UBICACIONES_ART(EN);
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",AsientosCls.NUMERO_);
                UBICACIONES_ARTCls.Consultar(UBICACIONES_ARTCls.dt,"ADUBICATS");
                ds.Tables.Add(UBICACIONES_ARTCls.dt);
            }
            // The current account comes from the movement's CTACTE_. Its ACTIVI_, CATEGO_,
            // LOCALI_, VENDED_ and ZONA_ values each key one lookup, and each lookup is added only
            // when found.
            CUENTAS CUENTAS2Cls = new CUENTAS(EN);
            CUENTAS2Cls.NUMINT_ = MOVCONTABLESCls.CTACTE_;
            if (CUENTAS2Cls.Validar()) ds.Tables.Add(CUENTAS2Cls.dt);
            ACTIVIDADES ACTIVIDADESCls = new ACTIVIDADES(EN);
            ACTIVIDADESCls.NUMERO_ = CUENTAS2Cls.ACTIVI_;
            if (ACTIVIDADESCls.Validar()) ds.Tables.Add(ACTIVIDADESCls.dt);
            CATEGORIAS CATEGORIASCls = new CATEGORIAS(EN);
            CATEGORIASCls.NUMERO_ = CUENTAS2Cls.CATEGO_;
            if (CATEGORIASCls.Validar()) ds.Tables.Add(CATEGORIASCls.dt);
            LOCALIDADES LOCALIDADESCls = new LOCALIDADES(EN);
            LOCALIDADESCls.NUMERO_ = CUENTAS2Cls.LOCALI_;
            if (LOCALIDADESCls.Validar()) ds.Tables.Add(LOCALIDADESCls.dt);
            VENDEDORES VENDEDORESCls = new VENDEDORES(EN);
            VENDEDORESCls.NUMERO_ = CUENTAS2Cls.VENDED_;
            if (VENDEDORESCls.Validar())
            {
                // The seller table is renamed VENDED, which is the name SaveMovContables reads
                // when it has to create the account's seller in the target.
                VENDEDORESCls.dt.TableName = "VENDED";
                ds.Tables.Add(VENDEDORESCls.dt);
            }
            ZONAS ZONASCls = new ZONAS(EN);
            ZONASCls.NUMERO_ = CUENTAS2Cls.ZONA_;
            if (ZONASCls.Validar()) ds.Tables.Add(ZONASCls.dt);
            // The titular account object is built in every case, but it is validated and used only
            // when the titular differs from the current account.
            CUENTAS CUENTAS2ClsTit = new CUENTAS(EN);
            CUENTAS2ClsTit.NUMINT_ = MOVCONTABLESCls.NUMTIT_;
            // When NUMTIT_ equals CTACTE_, the titular is the account already loaded, so nothing
            // is added. Otherwise a second set of account, activity, category, locality, seller
            // and zone tables is loaded. The TIT_ prefix keeps their names apart from the first
            // set, because DataSet refuses two tables with the same name.
            if (MOVCONTABLESCls.CTACTE_ != MOVCONTABLESCls.NUMTIT_)
            {
                if (CUENTAS2ClsTit.Validar())
                {
                    CUENTAS2ClsTit.dt.TableName = "TIT_" + CUENTAS2ClsTit.dt.TableName;
                    ds.Tables.Add(CUENTAS2ClsTit.dt);
                }
                ACTIVIDADES ACTIVIDADESClsTit = new ACTIVIDADES(EN);
                // These lookups read CUENTAS2ClsTit's fields whether or not its Validar above
                // succeeded.
                ACTIVIDADESClsTit.NUMERO_ = CUENTAS2ClsTit.ACTIVI_;
                if (ACTIVIDADESClsTit.Validar())
                {
                    ACTIVIDADESClsTit.dt.TableName = "TIT_" + ACTIVIDADESClsTit.dt.TableName;
                    ds.Tables.Add(ACTIVIDADESClsTit.dt);
                }
                CATEGORIAS CATEGORIASClsTit = new CATEGORIAS(EN);
                CATEGORIASClsTit.NUMERO_ = CUENTAS2ClsTit.CATEGO_;
                if (CATEGORIASClsTit.Validar())
                {
                    CATEGORIASClsTit.dt.TableName = "TIT_" + CATEGORIASClsTit.dt.TableName;
                    ds.Tables.Add(CATEGORIASClsTit.dt);
                }
                LOCALIDADES LOCALIDADESClsTit = new LOCALIDADES(EN);
                LOCALIDADESClsTit.NUMERO_ = CUENTAS2ClsTit.LOCALI_;
                if (LOCALIDADESClsTit.Validar())
                {
                    LOCALIDADESClsTit.dt.TableName = "TIT_" + LOCALIDADESClsTit.dt.TableName;
                    ds.Tables.Add(LOCALIDADESClsTit.dt);
                }
                VENDEDORES VENDEDORESClsTit = new VENDEDORES(EN);
                VENDEDORESClsTit.NUMERO_ = CUENTAS2ClsTit.VENDED_;
                if (VENDEDORESClsTit.Validar())
                {
                    // The titular seller is named AVENDTIT instead of taking a TIT_ prefix.
                    // SaveMovContables reads AVENDTIT when it creates the titular account's
                    // seller.
                    VENDEDORESClsTit.dt.TableName = "AVENDTIT";
                    ds.Tables.Add(VENDEDORESClsTit.dt);
                }
                ZONAS ZONASClsTit = new ZONAS(EN);
                ZONASClsTit.NUMERO_ = CUENTAS2ClsTit.ZONA_;
                if (ZONASClsTit.Validar())
                {
                    ZONASClsTit.dt.TableName = "TIT_" + ZONASClsTit.dt.TableName;
                    ds.Tables.Add(ZONASClsTit.dt);
                }
            }
            ASIXCAJA ASIXCAJACls = new ASIXCAJA(EN);
            // From the cash link onward, the parameter is named ASIENT instead of ASIENTO, and
            // each named query takes the name used next to it. The retention query at the end goes
            // back to ASIENTO.
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT", AsientosCls.NUMERO_);
            ASIXCAJACls.Consultar(ASIXCAJACls.dt,"ASIMOVCON");
            // Cash tables are added only when the entry has at least one cash link. Only the first
            // link row is followed.
            if (ASIXCAJACls.dt.Rows.Count > 0)
            {
                ds.Tables.Add(ASIXCAJACls.dt);
                MOVCAJAS MOVCAJASCls = new MOVCAJAS(EN);
                // NROMOV in that first row selects the cash movement. The box lookup below then
                // uses the NROCAJ_ read from that movement.
                MOVCAJASCls.NROMOV_ = NNInt32(ASIXCAJACls.dt.Rows[0]["NROMOV"]);
                if (MOVCAJASCls.Validar())
                {
                    ds.Tables.Add(MOVCAJASCls.dt);
                }
                CAJAS CAJASCls = new CAJAS(EN);
                CAJASCls.NUMERO_ = MOVCAJASCls.NROCAJ_;
                if (CAJASCls.Validar())
                {
                    ds.Tables.Add(CAJASCls.dt);
                }
            }
            // The cheque, checkbook, bank, coupon, application, serial, sales, concept and
            // retention tables that follow are all read through Consultar and added even when
            // empty.
            CHEQUES3 CHEQUES3Cls = new CHEQUES3(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            CHEQUES3Cls.Consultar(CHEQUES3Cls.dt,"VCOTABQR");
            ds.Tables.Add(CHEQUES3Cls.dt);
            MOVCHEQUES3 MOVCHEQUES3Cls = new MOVCHEQUES3(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            MOVCHEQUES3Cls.Consultar(MOVCHEQUES3Cls.dt,"ASIMOVCON");
            ds.Tables.Add(MOVCHEQUES3Cls.dt);
            CUEBANCOS CUEBANCOSCls = new CUEBANCOS(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            CUEBANCOSCls.Consultar(CUEBANCOSCls.dt,"REMSCHVAL1");
            ds.Tables.Add(CUEBANCOSCls.dt);
            CHEQUERAS CHEQUERASCls = new CHEQUERAS(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            CHEQUERASCls.Consultar(CHEQUERASCls.dt,"CHQPRORFRI");
            ds.Tables.Add(CHEQUERASCls.dt);
            CHEQUESPRO CHEQUESPROCls = new CHEQUESPRO(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            CHEQUESPROCls.Consultar(CHEQUESPROCls.dt,"COTABMRKTS");
            ds.Tables.Add(CHEQUESPROCls.dt);
            MOVCHEQUESPRO MOVCHEQUESPROCls = new MOVCHEQUESPRO(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            MOVCHEQUESPROCls.Consultar(MOVCHEQUESPROCls.dt,"ASIMOVCON");
            ds.Tables.Add(MOVCHEQUESPROCls.dt);
            CUEBANCOS CUEBANCOSTitCls = new CUEBANCOS(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            CUEBANCOSTitCls.Consultar(CUEBANCOSTitCls.dt,"COLDMARQTS");
            // This is a second bank-account query on the same entry. The _Tit suffix keeps its
            // table name apart from the CUEBANCOS table added a few steps earlier, which would
            // otherwise clash in the DataSet.
            CUEBANCOSTitCls.dt.TableName += "_Tit";
            ds.Tables.Add(CUEBANCOSTitCls.dt);
            MOVBANCOS MOVBANCOSCls = new MOVBANCOS(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            MOVBANCOSCls.Consultar(MOVBANCOSCls.dt,"ASIMOVCON");
            ds.Tables.Add(MOVBANCOSCls.dt);
            CUPONES CUPONESCls = new CUPONES(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            CUPONESCls.Consultar(CUPONESCls.dt,"COTABQRTIF");
            ds.Tables.Add(CUPONESCls.dt);
            MOVCUPONES MOVCUPONESCls = new MOVCUPONES(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            MOVCUPONESCls.Consultar(MOVCUPONESCls.dt,"ASIMOVCON");
            ds.Tables.Add(MOVCUPONESCls.dt);
            DETAPLICACIONES DETAPLICACIONESCls = new DETAPLICACIONES(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            DETAPLICACIONESCls.Consultar(DETAPLICACIONESCls.dt,"ASIPLIITSQR");
            ds.Tables.Add(DETAPLICACIONESCls.dt);
            MOVSERIALESCONTABLES MOVSERIALESCONTABLESCls = new MOVSERIALESCONTABLES(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            MOVSERIALESCONTABLESCls.Consultar(MOVSERIALESCONTABLESCls.dt,"ASIMOVCON");
            ds.Tables.Add(MOVSERIALESCONTABLESCls.dt);
            SERIALES SERIALESCls = new SERIALES(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            SERIALESCls.Consultar(SERIALESCls.dt,"ASIMOSER");
            ds.Tables.Add(SERIALESCls.dt);
            MOVVENTAS MOVVENTASCls = new MOVVENTAS(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            MOVVENTASCls.Consultar(MOVVENTASCls.dt,"ASIMOVCON");
            ds.Tables.Add(MOVVENTASCls.dt);
            VENDEDORES VENDEDORESRemClsTit = new VENDEDORES(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            VENDEDORESRemClsTit.Consultar(VENDEDORESRemClsTit.dt,"0A9D0946AE");
            ds.Tables.Add(VENDEDORESRemClsTit.dt);
            DETCONXNOCONXART DETCONXNOCONXARTCls = new DETCONXNOCONXART(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            DETCONXNOCONXARTCls.Consultar(DETCONXNOCONXARTCls.dt,"ASIMOVCON");
            ds.Tables.Add(DETCONXNOCONXARTCls.dt);
            NOCONXCON NOCONXCONCls = new NOCONXCON(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT",AsientosCls.NUMERO_);
            NOCONXCONCls.Consultar(NOCONXCONCls.dt,"NOCONXCOASDASD");
            ds.Tables.Add(NOCONXCONCls.dt);
            DETRETENCIONES DETRETENCIONESCls = new DETRETENCIONES(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",AsientosCls.NUMERO_);
            DETRETENCIONESCls.Consultar(DETRETENCIONESCls.dt,"ASIMOVCON");
            ds.Tables.Add(DETRETENCIONESCls.dt);
        }
        /// <summary>
        /// Manual-entry counterpart of GetMovContable. It loads the header, user, detail lines and
        /// cost centers. It then loads cash tables only when the entry has cash links, and adds
        /// each of those only when its query returns rows. The same Clear and duplicate-name rules
        /// as in GetMovContable apply to ds.
        /// </summary>
        public void GetAsiManual(int nAsi, DataSet ds) 
        {
            if (ds == null)
            {
                ds = new DataSet();
            }
            else
            {
                ds.Clear();
            }
            ASIENTOS AsientosCls = new ASIENTOS(EN);
            AsientosCls.NUMERO_ = nAsi;
            if (AsientosCls.Validar())
            {
                ds.Tables.Add(AsientosCls.dt);
            }
            else
            {
                throw new Exception("Número de Asiento NO encontrado, numero: " + AsientosCls.NUMERO_.ToString());
            }
            USUARIOS USUARIOSCls = new USUARIOS(EN);
            USUARIOSCls.NUMERO_ = AsientosCls.RESPON_;
            if (USUARIOSCls.Validar())
                ds.Tables.Add(USUARIOSCls.dt);
            DETASIENTOS DETASIENTOSCls = new DETASIENTOS(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", AsientosCls.NUMERO_);
            DETASIENTOSCls.Consultar(DETASIENTOSCls.dt,"ASIMOVCON");
            ds.Tables.Add(DETASIENTOSCls.dt);
            CENTROS_COSTO CENTROS_COSTOCls = new CENTROS_COSTO(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", AsientosCls.NUMERO_);
            CENTROS_COSTOCls.Consultar(CENTROS_COSTOCls.dt,"CENTGEN");
            ds.Tables.Add(CENTROS_COSTOCls.dt);
            // The cash-link query decides everything below. Without link rows, the result holds
            // just the four base tables.
            ASIXCAJA ASIXCAJACls = new ASIXCAJA(EN);
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENT", AsientosCls.NUMERO_);
            ASIXCAJACls.Consultar(ASIXCAJACls.dt,"ASIMOVCON");
            if (ASIXCAJACls.dt.Rows.Count > 0)
            {
                ds.Tables.Add(ASIXCAJACls.dt);
                MOVCAJAS MOVCAJASCls = new MOVCAJAS(EN);
                // Unlike the Consultar tables in GetMovContable, these tables are added only when
                // they return rows.
                MOVCAJASCls.Consultar(MOVCAJASCls.dt,"0E373A6B09");
                if (MOVCAJASCls.dt.Rows.Count > 0)
                {
                    ds.Tables.Add(MOVCAJASCls.dt);
                }
                CAJAS CAJASCls = new CAJAS(EN);
                CAJASCls.Consultar(CAJASCls.dt,"94578A2029");
                if (CAJASCls.dt.Rows.Count > 0)
                {
                    ds.Tables.Add(CAJASCls.dt);
                }
                // Coupon and cheque movements are loaded only when there are at least two
                // cash-link rows. With exactly one link, only the cash movement and cash box
                // tables come back.
                if (ASIXCAJACls.dt.Rows.Count > 1)
                {
                    MOVCUPONES MOVCUPONESCls = new MOVCUPONES(EN);
                    MOVCUPONESCls.Consultar(MOVCUPONESCls.dt,"ASIMOVCON");
                    if (MOVCUPONESCls.dt.Rows.Count > 0)
                    {
                        ds.Tables.Add(MOVCUPONESCls.dt);
                    }
                    CUPONES CUPONESCls = new CUPONES(EN);
                    CUPONESCls.Consultar(CUPONESCls.dt,"F371254016");
                    if (CUPONESCls.dt.Rows.Count > 0)
                    {
                        ds.Tables.Add(CUPONESCls.dt);
                    }
                    MOVCHEQUES3 MOVCHEQUES3Cls = new MOVCHEQUES3(EN);
                    MOVCHEQUES3Cls.Consultar(MOVCHEQUES3Cls.dt,"ASIMOVCON");
                    if (MOVCHEQUES3Cls.dt.Rows.Count > 0)
                    {
                        ds.Tables.Add(MOVCHEQUES3Cls.dt);
                    }
                    CHEQUES3 CHEQUES3Cls = new CHEQUES3(EN);
                    CHEQUES3Cls.Consultar(CHEQUES3Cls.dt,"0E4C0D8058");
                    if (CHEQUES3Cls.dt.Rows.Count > 0)
                    {
                        ds.Tables.Add(CHEQUES3Cls.dt);
                    }
                }
            }
        }
        /// <summary>
        /// Writes a DataSet shaped like GetAsiManual's output as a new entry through ENr, inside
        /// one transaction, and returns the new entry number. USUARIO, ASIENTO and DETASIENTOS must
        /// be present, and USUARIO and ASIENTO need at least one row. CENTROS_COSTO is iterated and
        /// must also be present. CAJAS, MOVCAJAS, DETCHEQUES3 and DETCUPONES are optional. A
        /// missing required table, like any other exception, rolls back the whole write and is
        /// rethrown.
        /// </summary>
        public int SaveAsiManual(DataSet ds, Entorno ENr) 
        {
            String MemoE = (String.Empty);
            USUARIOS USUARIOSCls;
            CENTROS_COSTO CENTROS_COSTOCls;
            ASIENTOS AsientosCls;
            int nAsiDepTes = 0;
            bool bHayCajaBanco;
            MOVCAJAS MOVCAJASCls;
            DETASIENTOS DETASIENTOSCls;
            try
            {
                ENr.DB.InicioTransaccion();
                USUARIOSCls = new USUARIOS(ENr);
                // The user is matched by LOGIN_ in the target, and a GetNumber result of 0 means
                // no match, so the user is created. Convert.ToInt16 throws OverflowException above
                // 32767, which also ends in the rollback.
                USUARIOSCls.SetProperty(ds.Tables["USUARIO"].Rows[0]);
                ENr.DB.ClearAllParameters();
                ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"LOGIN", USUARIOSCls.LOGIN_);
                USUARIOSCls.NUMERO_ = Convert.ToInt16(ENr.DB.GetNumber("USRPORLGN"));
                if (USUARIOSCls.NUMERO_ == 0)
                {
                    if (!USUARIOSCls.Agregar(true, ref MemoE))
                    {
                        // Every failed Agregar in this method throws. The catch at the end turns
                        // that into a rollback of all rows written so far in this call.
                        throw new Exception("Error al Grabar USUARIO: " + USUARIOSCls.LOGIN_ + ", " + MemoE + ", ");
                    }
                }
                CENTROS_COSTOCls = new CENTROS_COSTO(ENr);
                // Cost centers already present in the target are left untouched; only missing ones
                // are added.
                foreach (DataRow ld_Row in ds.Tables["CENTROS_COSTO"].Rows)
                {
                    CENTROS_COSTOCls.SetProperty(ld_Row);
                    if (!CENTROS_COSTOCls.Validar())
                    {
                        if (!CENTROS_COSTOCls.Agregar())
                        {
                            throw new Exception("Error al Grabar CENTROS_COSTO: " + Convert.ToString(ld_Row["ABREVIA"]));
                        }
                    }
                }
                AsientosCls = new ASIENTOS(ENr);
                AsientosCls.SetProperty(ds.Tables["ASIENTO"].Rows[0]);
                // The source entry number is kept in ASINUM_, and NUMERO_ is reset to 0 before
                // Agregar. From here on, NUMERO_ is read as the new entry's number for the detail
                // lines, cash links, cheque and coupon movements, and the return value. Example:
                // source entry 150 gives ASINUM_ 150, and every child row then uses whatever
                // number Agregar leaves in NUMERO_.
                AsientosCls.ASINUM_ = AsientosCls.NUMERO_;
                AsientosCls.NUMERO_ = 0;
                // RESPON_ is replaced by the user number resolved in the target, not the one from
                // the source.
                AsientosCls.RESPON_ = USUARIOSCls.NUMERO_;
                if (!AsientosCls.Agregar())
                {
                    throw new Exception("Error al Grabar ASIENTO");
                }
                BETesoreria BETesoreriaCls = new BETesoreria(ENr);
                if (EN.PH.Setear(EN.Parametro.PIE_FORMULARIO_1) && EN.PH.BOOLE1_)
                    NNInt32(EN.PH.NUMER1_);
                nAsiDepTes = 0;
                // Exactly two CAJAS rows mark the cash-plus-bank case. Two rows set the flag,
                // while one or three rows leave it false. In that case MOVCAJAS must hold at least
                // two rows, because its second row (index 1) is read as the deposit movement.
                bHayCajaBanco = (ds.Tables.Contains("CAJAS") && ds.Tables["CAJAS"].Rows.Count == 2);
                MOVCAJASCls = new MOVCAJAS(ENr);
                if (bHayCajaBanco)
                {
                    DataRow Row = ds.Tables["MOVCAJAS"].Rows[1];
                    MOVCAJASCls.SetProperty(Row);
                    Int16 nMovCaj = MOVCAJASCls.NROCAJ_;
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"NROCAJ", MOVCAJASCls.NROCAJ_);
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DIAMOV", MOVCAJASCls.FECAPE_.Year);
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"MESMOV", MOVCAJASCls.FECAPE_.Month);
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DIAAPE", MOVCAJASCls.FECAPE_.Day);
                    // An existing cash movement for the same box and FECAPE_ parts is reused, and
                    // a GetNumber result of 0 creates it. Either way, nAsiDepTes ends up holding
                    // that movement's number, which is used further down for the deposit link.
                    MOVCAJASCls.NROMOV_ = ENr.DB.GetNumber("MCJPORPKR");
                    if (MOVCAJASCls.NROMOV_ == 0)
                        if (!MOVCAJASCls.Agregar())
                        {
                            throw new Exception("Error al Grabar MOVIMIENTO CAJA");
                        }
                    nAsiDepTes = MOVCAJASCls.NROMOV_;
                }
                DETASIENTOSCls = new DETASIENTOS(ENr);
                // Each detail line is re-pointed at the new entry. REGLON_ and CUENTA_ appear in
                // the error text to identify the failing line.
                foreach (DataRow ContRow in ds.Tables["DETASIENTOS"].Rows)
                {
                    DETASIENTOSCls.SetProperty(ContRow);
                    DETASIENTOSCls.NUMERO_ = AsientosCls.NUMERO_;
                    if (!DETASIENTOSCls.Agregar())
                    {
                        throw new Exception("Error al Grabar DETALLE del ASIENTO: " + DETASIENTOSCls.REGLON_.ToString() + ", en Cuenta: " + DETASIENTOSCls.CUENTA_);
                    }
                }
                // When a CAJAS table is present, boxes missing in the target are added first, so
                // the movements and links below refer to boxes that exist.
                if (ds.Tables.Contains("CAJAS"))
                {
                    CAJAS CAJASCls = new CAJAS(ENr);
                    foreach (DataRow CajaRow in ds.Tables["CAJAS"].Rows)
                    {
                        CAJASCls.SetProperty(CajaRow);
                        if (!CAJASCls.Validar())
                        {
                            CAJASCls.SetProperty(CajaRow);
                            if (!CAJASCls.Agregar())
                            {
                                throw new Exception("Error al Agregar CAJA: " + CAJASCls.NOMBRE_);
                            }
                        }
                    }
                    // The first MOVCAJAS row is the entry's own cash movement. If it already
                    // exists, it is modified only when the source row has a non-null RELMOVCAJ;
                    // otherwise it stays as it is.
                    DataRow mcajrow = ds.Tables["MOVCAJAS"].Rows[0];
                    MOVCAJASCls.SetProperty(mcajrow);
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"NROCAJ", MOVCAJASCls.NROCAJ_);
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DIAMOV", MOVCAJASCls.FECAPE_.Year);
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"MESMOV", MOVCAJASCls.FECAPE_.Month);
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DIAAPE", MOVCAJASCls.FECAPE_.Day);
                    MOVCAJASCls.NROMOV_ = ENr.DB.GetNumber("MCJPORPKR");
                    if (MOVCAJASCls.NROMOV_ == 0)
                    {
                        if (!MOVCAJASCls.Agregar())
                        {
                            throw new Exception("Error al Grabar MOVIMIENTO CAJA");
                        }
                    }
                    else
                    {
                        if (!Convert.IsDBNull(mcajrow["RELMOVCAJ"]))
                            MOVCAJASCls.Modificar();
                    }
                    // The first cash link ties the new entry to that movement.
                    ASIXCAJA ASIXCAJACls = new ASIXCAJA(ENr)
                    {
                        ASIENT_ = AsientosCls.NUMERO_,
                        NROMOV_ = MOVCAJASCls.NROMOV_
                    };
                    if (!ASIXCAJACls.Agregar())
                    {
                        throw new Exception("Error al grabar ASIENTO x CAJA");
                    }
                    // In the cash-plus-bank case, a second link ties the entry to the deposit
                    // movement. After this assignment ASIXCAJACls.NROMOV_ equals nAsiDepTes, so
                    // every cheque and coupon movement below is booked on the deposit movement.
                    if (bHayCajaBanco && nAsiDepTes != 0)
                    {
                        ASIXCAJACls.ASIENT_ = AsientosCls.NUMERO_;
                        ASIXCAJACls.NROMOV_ = nAsiDepTes;
                        if (!ASIXCAJACls.Agregar())
                        {
                            throw new Exception("Error al grabar ASIENTO X CAJA(DEPOSITO)");
                        }
                        if (ds.Tables.Contains("DETCHEQUES3"))
                        {
                            MOVCHEQUES3 MOVCHEQUES3Cls = new MOVCHEQUES3(ENr);
                            CHEQUES3 CHEQUES3Cls = new CHEQUES3(ENr);
                            // Each cheque must already exist in the target. It is looked up by the
                            // header's ASIDEP_ and the source NUMINT_, and a result of 0 aborts
                            // the whole save.
                            foreach (DataRow DetRow in ds.Tables["DETCHEQUES3"].Rows)
                            {
                                MOVCHEQUES3Cls.SetProperty(DetRow);
                                ENr.DB.ClearAllParameters();
                                ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DEPOSI", AsientosCls.ASIDEP_);
                                ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"NUMINT", MOVCHEQUES3Cls.NUMINT_);
                                CHEQUES3Cls.NUMINT_ = ENr.DB.GetNumber("CHEQUES3NUM");
                                // A cheque that is found gets a movement pointing at the target
                                // cheque id, the new entry and the deposit movement.
                                if (CHEQUES3Cls.NUMINT_ > 0)
                                {
                                    MOVCHEQUES3Cls.NUMINT_ = CHEQUES3Cls.NUMINT_;
                                    MOVCHEQUES3Cls.ASIENT_ = AsientosCls.NUMERO_;
                                    MOVCHEQUES3Cls.CAJA_ = ASIXCAJACls.NROMOV_;
                                    if (!MOVCHEQUES3Cls.Agregar())
                                    {
                                        throw new Exception("Error al Grabar CHEQUES en MOVIMIENTO DE CAJA:" + CHEQUES3Cls.NUMERO_);
                                    }
                                }
                                else
                                {
                                    throw new Exception("Cheque NO Existe!!");
                                }
                            }
                        }
                        if (ds.Tables.Contains("DETCUPONES"))
                        {
                            MOVCUPONES MOVCUPONESCls = new MOVCUPONES(ENr);
                            CUPONES CUPONESCls = new CUPONES(ENr);
                            // Coupons follow the same rule as cheques. Each is found by ASIDEP_
                            // and the source NUMINT_, then attached to the new entry and the
                            // deposit movement; a missing coupon aborts the save.
                            foreach (DataRow DetRow in ds.Tables["DETCUPONES"].Rows)
                            {
                                MOVCUPONESCls.SetProperty(DetRow);
                                ENr.DB.ClearAllParameters();
                                ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DEPOSI", AsientosCls.ASIDEP_);
                                ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"NUMINT", MOVCUPONESCls.NUMINT_);
                                CUPONESCls.NUMINT_ = ENr.DB.GetNumber("CUPONES3NUM");
                                if (CUPONESCls.NUMINT_ > 0)
                                {
                                    MOVCUPONESCls.NUMINT_ = CUPONESCls.NUMINT_;
                                    MOVCUPONESCls.ASIENT_ = AsientosCls.NUMERO_;
                                    MOVCUPONESCls.CAJA_ = ASIXCAJACls.NROMOV_;
                                    if (!MOVCUPONESCls.Agregar())
                                    {
                                        throw new Exception("Error al Grabar CUPONES en MOVIMIENTO DE CAJA:" + CUPONESCls.NUMTAR_);
                                    }
                                }
                                else
                                {
                                    throw new Exception("Cupon NO Existe!!");
                                }
                            }
                        }
                    }
                }
                // The commit comes only after every child row is written, so the new entry and all
                // its links are saved together or not at all.
                ENr.DB.FinTransaccion();
                return AsientosCls.NUMERO_;
            }
            catch (Exception)
            {
                ENr.DB.RollbackTransaccion();
                throw;
            }
        }
        /// <summary>
        /// Writes a DataSet shaped like GetMovContable's output as a new entry through ENr, in one
        /// transaction, and returns the new entry number. Each referenced row (user, cost centers,
        /// price list, accounts and their lookups, articles, boxes, cheques, bank accounts,
        /// coupons, serials and sellers) is found in the target or created there. Child rows are
        /// then re-pointed at the target ids. A tipoCtaDestino of 0 keeps the source account type,
        /// and any other value overrides it. Any exception rolls everything back and is rethrown.
        /// </summary>
        public int SaveMovContables(DataSet ds, Entorno ENr, Int16 tipoCtaDestino = 0) 
        {
            string MemoE = (String.Empty);
            USUARIOS USUARIOSCls;
            CENTROS_COSTO CENTROS_COSTOCls;
            LISTAPRECIOS LISTAPRECIOSCls;
            CUENTAS Cuentas1Cls;
            ACTIVIDADES ACTIVIDADESCls;
            CATEGORIAS CATEGORIASCls;
            LOCALIDADES LOCALIDADESCls;
            VENDEDORES VENDEDORESCls;
            ZONAS ZONASCls;
            CUENTAS Cuentas2Cls;
            ASIENTOS AsientosCls;
            DETASIENTOS DETASIENTOSCls;
            MOVCONTABLES MOVCONTABLESCls;
            DETMOVCONTABLES DETMOVCONTABLESCls;
            ASIXCAJA ASIXCAJACls;
            COMPROBANTES COMPROBANTESCls;
            MOVCHEQUES3 MOVCHEQUES3Cls;
            CHEQUES3 CHEQUES3Cls;
            CUEBANCOS CUEBANCOSCls;
            MOVCUPONES MOVCUPONESCls;
            CUPONES CUPONESCls;
            DETAPLICACIONES DETAPLICACIONESCls;
            MOVSERIALESCONTABLES MOVSERIALESCONTABLESCls;
            SERIALES SERIALESCls;
            MOVVENTAS MOVVENTASCls;
            VENDEDORES VENDEDORESClsTit;
            DETCONXNOCONXART DETCONXNOCONXARTCls;
            NOCONXCON NOCONXCONCls;
            DETRETENCIONES DETRETENCIONESCls;
            try
            {
                ENr.DB.InicioTransaccion();
                USUARIOSCls = new USUARIOS(ENr);
                USUARIOSCls.SetProperty(ds.Tables["USUARIO"].Rows[0]);
                ENr.DB.ClearAllParameters();
                ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"LOGIN",USUARIOSCls.LOGIN_);
                USUARIOSCls.NUMERO_ = Convert.ToInt16(ENr.DB.GetNumber("USRPORLGN"));
                if (USUARIOSCls.NUMERO_ == 0)
                {
                    if (!USUARIOSCls.Agregar(true, ref MemoE))
                    {
                        throw new Exception("Error al Grabar USUARIO: " + USUARIOSCls.LOGIN_ + ", " + MemoE + ", ");
                    }
                }
                CENTROS_COSTOCls = new CENTROS_COSTO(ENr);
                foreach (DataRow ld_Row in ds.Tables["CENTROS_COSTO"].Rows)
                {
                    CENTROS_COSTOCls.SetProperty(ld_Row);
                    if (!CENTROS_COSTOCls.Validar())
                    {
                        if (!CENTROS_COSTOCls.Agregar())
                        {
                            throw new Exception("Error al Grabar CENTROS_COSTO: " + Convert.ToString(ld_Row["ABREVIA"]));
                        }
                    }
                }
                LISTAPRECIOSCls = new LISTAPRECIOS(ENr);
                // The price list row is required (Rows[0] is read). It is added only when Validar
                // does not find it in the target.
                LISTAPRECIOSCls.SetProperty(ds.Tables["ALPRECIOS"].Rows[0]);
                if (!LISTAPRECIOSCls.Validar())
                {
                    if (!LISTAPRECIOSCls.Agregar())
                    {
                        throw new Exception("Error al Grabar LISTA de PRECIOS: " + LISTAPRECIOSCls.DESCRI_);
                    }
                }
                Cuentas1Cls = new CUENTAS(ENr);
                Cuentas1Cls.SetProperty(ds.Tables["ACUENTAS"].Rows[0]);
                // NROPRO_ keeps the source account id before NUMINT_ is replaced by the id found
                // in the target.
                Cuentas1Cls.NROPRO_ = Cuentas1Cls.NUMINT_;
                ENr.DB.ClearAllParameters();
                // Example: tipoCtaDestino 0 keeps TIPO_ as read from ACUENTAS, while
                // tipoCtaDestino 2 makes both the lookup and any new account use type 2.
                Cuentas1Cls.TIPO_ = tipoCtaDestino == 0 ? Cuentas1Cls.TIPO_ : tipoCtaDestino;
                ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"TIPO", Cuentas1Cls.TIPO_);
                // When IDENTI_ is 1 and CUIT_ is not empty, the account is matched by type,
                // REGIVA_ and CUIT_. Otherwise it is matched by type, name, address and phone. A
                // NUMINT_ of 0 after either branch means no match, and the account is created
                // further down.
                if (Cuentas1Cls.IDENTI_ == 1 && Cuentas1Cls.CUIT_.Length > 0) //cuit
                {
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"IVAREG", Cuentas1Cls.REGIVA_);
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"CUITP", Cuentas1Cls.CUIT_);
                    DataTable dt = ENr.Query("ECTAEXISCUI");
                    Cuentas1Cls.NUMINT_ = 0;
                    // Several accounts can share a CUIT. The first row's NUMINT is taken, and then
                    // any row whose third column equals NOMBRE_ replaces it with that row's
                    // TITULA, with the last match winning. Example: of three rows, if only the
                    // second matches by name, the result is the second row's TITULA; with no
                    // match, the first row's NUMINT stays.
                    if (dt.Rows.Count > 0) {
                        Cuentas1Cls.NUMINT_ = NNInt32(dt.Rows[0]["NUMINT"]);
                        if (dt.Rows.Count > 1)
                        {
                            foreach(DataRow tmp in dt.Rows)
                            {
                                if (NNString(tmp[2]) == Cuentas1Cls.NOMBRE_)
                                    Cuentas1Cls.NUMINT_ = NNInt32(tmp["TITULA"]);
                            }
                        }
                    }
                }
                else
                {
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"NOMBRE", Cuentas1Cls.NOMBRE_);
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DOMICI", Cuentas1Cls.DOMICI_);
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"TELEFO", Cuentas1Cls.TELEFO_);
                    Cuentas1Cls.NUMINT_ = ENr.DB.GetNumber("CTAPOR3ARG");
                }
                // Activity, category, locality, seller and zone are checked by the account's ids.
                // When absent in the target, each is created from the first row of AACTIVID,
                // ACATEGOR, ALOCALID, VENDED or ZONAS1 respectively. This runs before the account
                // itself is added, so the ids it refers to already exist.
                ACTIVIDADESCls = new ACTIVIDADES(ENr);
                ACTIVIDADESCls.NUMERO_ = Cuentas1Cls.ACTIVI_;
                if (!ACTIVIDADESCls.Validar())
                {
                    ACTIVIDADESCls.SetProperty(ds.Tables["AACTIVID"].Rows[0]);
                    if (!ACTIVIDADESCls.Agregar())
                    {
                        throw new Exception("Error al Grabar ACTIVIDAD: " + ACTIVIDADESCls.NOMBRE_);
                    }
                }
                CATEGORIASCls = new CATEGORIAS(ENr);
                CATEGORIASCls.NUMERO_ = Cuentas1Cls.CATEGO_;
                if (!CATEGORIASCls.Validar())
                {
                    CATEGORIASCls.SetProperty(ds.Tables["ACATEGOR"].Rows[0]);
                    if (!CATEGORIASCls.Agregar())
                    {
                        throw new Exception("Error al Grabar CATEGORIA: " + CATEGORIASCls.NOMBRE_);
                    }
                }
                LOCALIDADESCls = new LOCALIDADES(ENr);
                LOCALIDADESCls.NUMERO_ = Cuentas1Cls.LOCALI_;
                if (!LOCALIDADESCls.Validar())
                {
                    LOCALIDADESCls.SetProperty(ds.Tables["ALOCALID"].Rows[0]);
                    if (!LOCALIDADESCls.Agregar())
                    {
                        throw new Exception("Error al Grabar LOCALIDAD: " + LOCALIDADESCls.NOMBRE_);
                    }
                }
                VENDEDORESCls = new VENDEDORES(ENr);
                VENDEDORESCls.NUMERO_ = Cuentas1Cls.VENDED_;
                if (!VENDEDORESCls.Validar())
                {
                    VENDEDORESCls.SetProperty(ds.Tables["VENDED"].Rows[0]);
                    if (!VENDEDORESCls.Agregar())
                    {
                        throw new Exception("Error al Grabar VENDEDOR: " + VENDEDORESCls.NOMBRE_);
                    }
                }
                ZONASCls = new ZONAS(ENr);
                ZONASCls.NUMERO_ = Cuentas1Cls.ZONA_;
                if (!ZONASCls.Validar())
                {
                    ZONASCls.SetProperty(ds.Tables["ZONAS1"].Rows[0]);
                    if (!ZONASCls.Agregar())
                    {
                        throw new Exception("Error al Grabar ZONA: " + ZONASCls.NOMBRE_);
                    }
                }
                // A new account gets the next number of its type: the CTAULTNUM result for that
                // TIPO, plus one. Example: a last number of 57 for that type gives NUMERO_ 58.
                if (Cuentas1Cls.NUMINT_ == 0)
                {
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"TIPO", Cuentas1Cls.TIPO_);
                    Cuentas1Cls.NUMERO_ = ENr.DB.GetNumber("CTAULTNUM") + 1;
                    if (!Cuentas1Cls.Agregar())
                    {
                        throw new Exception("Error al Grabar Cuenta: " + Cuentas1Cls.NOMBRE_);
                    }
                }
                Cuentas2Cls = new CUENTAS(ENr);
                // The titular branch runs only when the source movement's CTACTE and NUMTIT
                // differ, which matches the case where GetMovContable adds the TIT_ tables. The
                // titular account is read from ACUENTAS4 and matched the same way as the first
                // account.
                if (NNInt32(ds.Tables["MOVCONTABLES"].Rows[0]["CTACTE"]) != NNInt32(ds.Tables["MOVCONTABLES"].Rows[0]["NUMTIT"]))
                {
                    Cuentas2Cls.SetProperty(ds.Tables["ACUENTAS4"].Rows[0]);
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"TIPO", Cuentas2Cls.TIPO_);
                    if (Cuentas2Cls.IDENTI_ == 1 && Cuentas2Cls.CUIT_.Length > 0)
                    {
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"IVAREG", Cuentas2Cls.REGIVA_);
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"CUITP", Cuentas2Cls.CUIT_);
                        // Unlike the first account, a CUIT match here takes a single number from
                        // GetNumber, with no tie-break on the name.
                        Cuentas2Cls.NUMINT_ = ENr.DB.GetNumber("CTAEXISCUI");
                    }
                    else
                    {
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"NOMBRE", Cuentas2Cls.NOMBRE_);
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DOMICI", Cuentas2Cls.DOMICI_);
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"TELEFO", Cuentas2Cls.TELEFO_);
                        Cuentas2Cls.NUMINT_ = ENr.DB.GetNumber("CTAPOR3ARG");
                    }
                    // A NUMINT_ of 0 means the titular account is new. Its lookups are then
                    // checked and created from AACTIVIDAD, ACATEGORIA, ALOCALIDAD, AVENDTIT and
                    // AZONAS3 before it is added with the next number of its type.
                    if (Cuentas2Cls.NUMINT_ == 0)
                    {
                        ACTIVIDADESCls = new ACTIVIDADES(ENr);
                        ACTIVIDADESCls.NUMERO_ = Cuentas2Cls.ACTIVI_;
                        if (!ACTIVIDADESCls.Validar())
                        {
                            ACTIVIDADESCls.SetProperty(ds.Tables["AACTIVIDAD"].Rows[0]);
                            if (!ACTIVIDADESCls.Agregar())
                            {
                                throw new Exception("Error al Grabar ACTIVIDAD: " + ACTIVIDADESCls.NOMBRE_);
                            }
                        }
                        CATEGORIASCls = new CATEGORIAS(ENr);
                        CATEGORIASCls.NUMERO_ = Cuentas2Cls.CATEGO_;
                        if (!CATEGORIASCls.Validar())
                        {
                            CATEGORIASCls.SetProperty(ds.Tables["ACATEGORIA"].Rows[0]);
                            if (!CATEGORIASCls.Agregar())
                            {
                                throw new Exception("Error al Grabar CATEGORIA: " + CATEGORIASCls.NOMBRE_);
                            }
                        }
                        LOCALIDADESCls = new LOCALIDADES(ENr);
                        LOCALIDADESCls.NUMERO_ = Cuentas2Cls.LOCALI_;
                        if (!LOCALIDADESCls.Validar())
                        {
                            LOCALIDADESCls.SetProperty(ds.Tables["ALOCALIDAD"].Rows[0]);
                            if (!LOCALIDADESCls.Agregar())
                            {
                                throw new Exception("Error al Grabar LOCALIDAD: " + LOCALIDADESCls.NOMBRE_);
                            }
                        }
                        VENDEDORESCls = new VENDEDORES(ENr);
                        VENDEDORESCls.NUMERO_ = Cuentas2Cls.VENDED_;
                        if (!VENDEDORESCls.Validar())
                        {
                            VENDEDORESCls.SetProperty(ds.Tables["AVENDTIT"].Rows[0]);
                            if (!VENDEDORESCls.Agregar())
                            {
                                throw new Exception("Error al Grabar VENDEDOR: " + VENDEDORESCls.NOMBRE_);
                            }
                        }
                        ZONASCls = new ZONAS(ENr);
                        ZONASCls.NUMERO_ = Cuentas2Cls.ZONA_;
                        if (!ZONASCls.Validar())
                        {
                            ZONASCls.SetProperty(ds.Tables["AZONAS3"].Rows[0]);
                            if (!ZONASCls.Agregar())
                            {
                                throw new Exception("Error al Grabar ZONA: " + ZONASCls.NOMBRE_);
                            }
                        }
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"TIPO", Cuentas2Cls.TIPO_);
                        Cuentas2Cls.NUMERO_ = ENr.DB.GetNumber("CTAULTNUM") + 1;
                        if (!Cuentas2Cls.Agregar())
                        {
                            throw new Exception("Error al Grabar Cuenta: " + Cuentas2Cls.NOMBRE_);
                        }
                    }
                }
                else
                {
                    // The titular is the same account, so it takes the id resolved for the first
                    // one.
                    Cuentas2Cls.NUMINT_ = Cuentas1Cls.NUMINT_;
                }
                // The header is rebuilt as in SaveAsiManual. ASINUM_ keeps the source number,
                // NUMERO_ is reset, and RESPON_ takes the target user. After Agregar, NUMERO_ is
                // the new entry number used by every child row below.
                AsientosCls = new ASIENTOS(ENr);
                AsientosCls.SetProperty(ds.Tables["ASIENTO"].Rows[0]);
                AsientosCls.ASINUM_ = AsientosCls.NUMERO_;
                AsientosCls.NUMERO_ = 0;
                AsientosCls.RESPON_ = USUARIOSCls.NUMERO_;
                if (!AsientosCls.Agregar())
                {
                    throw new Exception("Error al Grabar ASIENTO");
                }
                DETASIENTOSCls = new DETASIENTOS(ENr);
                foreach (DataRow ContRow in ds.Tables["DETASIENTOS"].Rows)
                {
                    DETASIENTOSCls.SetProperty(ContRow);
                    DETASIENTOSCls.NUMERO_ = AsientosCls.NUMERO_;
                    if (!DETASIENTOSCls.Agregar())
                    {
                        throw new Exception("Error al Grabar DETALLE del ASIENTO: " + DETASIENTOSCls.REGLON_.ToString() + ", en Cuenta: " + DETASIENTOSCls.CUENTA_);
                    }
                }
                MOVCONTABLESCls = new MOVCONTABLES(ENr);
                MOVCONTABLESCls.SetProperty(ds.Tables["MOVCONTABLES"].Rows[0]);
                MOVCONTABLESCls.ASIENT_ = AsientosCls.NUMERO_;
                // CTACTE_ and NUMTIT_ are overwritten with the target ids resolved above, so the
                // source ids in the DataSet row are not written.
                MOVCONTABLESCls.CTACTE_ = Cuentas1Cls.NUMINT_;
                MOVCONTABLESCls.NUMTIT_ = Cuentas2Cls.NUMINT_;
                if (!MOVCONTABLESCls.Agregar())
                {
                    throw new Exception("Error al Grabar CABECERA del ASIENTO: " + MOVCONTABLESCls.COMPRO_ + ", " + MOVCONTABLESCls.NROCOM_);
                }
                // Tax details are optional, and each row is re-pointed at the new entry through
                // ASIENTO_.
                if (ds.Tables.Contains("ACOLIMPIDIR"))
                {
                    DETIMPUESTOS DETIMPUESTOSCls = new DETIMPUESTOS(ENr);
                    foreach (DataRow ContRow in ds.Tables["ACOLIMPIDIR"].Rows)
                    {
                        DETIMPUESTOSCls.SetProperty(ContRow);
                        DETIMPUESTOSCls.ASIENTO_ = AsientosCls.NUMERO_;
                        if (!DETIMPUESTOSCls.Agregar())
                        {
                            throw new Exception("Error al Grabar DETALLE DE IMPUESTOS: " + MOVCONTABLESCls.COMPRO_ + ", " + MOVCONTABLESCls.NROCOM_);
                        }
                    }
                }
                DETMOVCONTABLESCls = new DETMOVCONTABLES(ENr);
                foreach (DataRow Row in ds.Tables["DETMOVCONTABLES"].Rows)
                {
                    DETMOVCONTABLESCls.SetProperty(Row);
                    // When the DataSet carries the article catalog, each item line's article is
                    // found by CODIGO_ through a row filter. DefaultView[0] needs a match, so an
                    // item whose code is missing from ARTICULOS throws and rolls back.
                    if (ds.Tables.Contains("ARTICULOS"))
                    {
                        ARTICULOS ARTICULOSCls = new ARTICULOS(ENr);
                        ds.Tables["ARTICULOS"].DefaultView.RowFilter = "CODIGO_ = '" + DETMOVCONTABLESCls.CODART_ + "'";
                        ARTICULOSCls.SetProperty(ds.Tables["ARTICULOS"].DefaultView[0].Row);
                        // A new article's parents are read from the catalog tables by filter and
                        // written first. The order is rubro before sub-rubro, brand before model,
                        // then location, and the article last, so each insert finds the rows it
                        // refers to. Each parent is added only when Validar does not find it.
                        if (!ARTICULOSCls.Validar())
                        {
                            SUBRUBROS_ART SUBRUBROS_ARTCls = new SUBRUBROS_ART(ENr);
                            RUBROS_ART RUBROS_ARTCls = new RUBROS_ART(ENr);
                            MODELO MODELOCls = new MODELO(ENr);
                            MARCA MARCACls = new MARCA(ENr);
                            UBICACIONES_ART UBICACIONES_ARTCls = new UBICACIONES_ART(ENr);
                            // The filters form a chain: the article gives SUBRUB_, the sub-rubro
                            // gives RUBRO_, the article gives MODELO_, the model gives MARCA_, and
                            // the article gives UBICAC_.
                            ds.Tables["ASUBRUBRO"].DefaultView.RowFilter = "SUBRUB_ = " + ARTICULOSCls.SUBRUB_.ToString();
                            SUBRUBROS_ARTCls.SetProperty(ds.Tables["ASUBRUBRO"].DefaultView[0].Row);
                            ds.Tables["ARUBRO"].DefaultView.RowFilter = "RUBRO_ = " + SUBRUBROS_ARTCls.RUBRO_.ToString();
                            RUBROS_ARTCls.SetProperty(ds.Tables["ARUBRO"].DefaultView[0].Row);
                            ds.Tables["AMODELO"].DefaultView.RowFilter = "MODELO_ = " + ARTICULOSCls.MODELO_.ToString();
                            MODELOCls.SetProperty(ds.Tables["AMODELO"].DefaultView[0].Row);
                            ds.Tables["AMARCA"].DefaultView.RowFilter = "MARCA_ = " + MODELOCls.MARCA_.ToString();
                            MARCACls.SetProperty(ds.Tables["AMARCA"].DefaultView[0].Row);
                            ds.Tables["AUBIC"].DefaultView.RowFilter = "UBICAC_ = " + ARTICULOSCls.UBICAC_.ToString();
                            UBICACIONES_ARTCls.SetProperty(ds.Tables["AUBIC"].DefaultView[0].Row);
                            if (!RUBROS_ARTCls.Validar())
                            {
                                if (!RUBROS_ARTCls.Agregar())
                                {
                                    throw new Exception("Error al Agregar RUBRO en ARTICULO: " + RUBROS_ARTCls.NOMBRE_);
                                }
                            }
                            if (!SUBRUBROS_ARTCls.Validar())
                            {
                                if (!SUBRUBROS_ARTCls.Agregar())
                                {
                                    throw new Exception("Error al Agregar SUBRUBRO en ARTICULO: " + SUBRUBROS_ARTCls.NOMBRE_);
                                }
                            }
                            if (!MARCACls.Validar())
                            {
                                if (!MARCACls.Agregar())
                                {
                                    throw new Exception("Error al Agregar MARCA en ARTICULO: " + MARCACls.NOMBRE_);
                                }
                            }
                            if (!MODELOCls.Validar())
                            {
                                if (!MODELOCls.Agregar())
                                {
                                    throw new Exception("Error al Agregar MODELO en ARTICULO: " + MODELOCls.NOMBRE_);
                                }
                            }
                            if (!UBICACIONES_ARTCls.Validar())
                            {
                                if (!UBICACIONES_ARTCls.Agregar())
                                {
                                    throw new Exception("Error al Agregar UBICACION en ARTICULO: " + UBICACIONES_ARTCls.NOMBRE_);
                                }
                            }
                            if (!ARTICULOSCls.Agregar())
                            {
                                throw new Exception("Error al Agregar ARTICULO: " + ARTICULOSCls.CODIGO_ + ", " + ARTICULOSCls.DESCRI_);
                            }
                        }
                    }
                    // CTRASI_ points at a related entry. When it differs from the line's own
                    // ASIENT_, it is remapped through ASIDEP_ to the target entry, and a lookup
                    // result of 0 falls back to the source ASIENT_, which has not yet been
                    // overwritten. When it equals ASIENT_, the line points at itself and gets the
                    // new entry number. Example: ASIENT_ 200 with CTRASI_ 180 gives the target id
                    // found for 180, or 200 if none is found. ASIENT_ 200 with CTRASI_ 200 gives
                    // the new number.
                    if (DETMOVCONTABLESCls.ASIENT_ != DETMOVCONTABLESCls.CTRASI_)
                    {
                        ENr.DB.ClearAllParameters();
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DEPOSI", AsientosCls.ASIDEP_);
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"CTRASI", DETMOVCONTABLESCls.CTRASI_);
                        DETMOVCONTABLESCls.CTRASI_ = ENr.DB.GetNumber("ASIENTPORDEPCO");
                        if (DETMOVCONTABLESCls.CTRASI_ == 0)
                            DETMOVCONTABLESCls.CTRASI_ = DETMOVCONTABLESCls.ASIENT_;
                    }
                    else
                        DETMOVCONTABLESCls.CTRASI_ = AsientosCls.NUMERO_;
                    DETMOVCONTABLESCls.ASIENT_ = AsientosCls.NUMERO_;
                    // Item lines always end up on the new entry, whether or not the article
                    // catalog was supplied.
                    if (!DETMOVCONTABLESCls.Agregar())
                    {
                        throw new Exception("Error al Grabar ARTICULO en DETALLE de MOV CONTABLE" + DETMOVCONTABLESCls.CODART_ + ", " + DETMOVCONTABLESCls.DESCRI_);
                    }
                }
                // This object is created outside the cash block because its NROMOV_ is read later
                // as CAJA_ for cheque and coupon movements. Without a CAJAS table, it keeps the
                // value it has after construction.
                ASIXCAJACls = new ASIXCAJA(ENr);
                if (ds.Tables.Contains("CAJAS"))
                {
                    foreach (DataRow Row in ds.Tables["CAJAS"].Rows)
                    {
                        CAJAS CAJASCls = new CAJAS(ENr);
                        CAJASCls.SetProperty(ds.Tables["CAJAS"].Rows[0]);
                        if (!CAJASCls.Validar())
                        {
                            CAJASCls.SetProperty(ds.Tables["CAJAS"].Rows[0]);
                            if (!CAJASCls.Agregar())
                            {
                                throw new Exception("Error al Agregar CAJA: " + CAJASCls.NOMBRE_);
                            }
                        }
                        MOVCAJAS MOVCAJASCls = new MOVCAJAS(ENr);
                        MOVCAJASCls.SetProperty(ds.Tables["MOVCAJAS"].Rows[0]);
                        ENr.DB.ClearAllParameters();
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"NROCAJ", CAJASCls.NUMERO_);
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DIAMOV", MOVCAJASCls.FECAPE_.Year);
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"MESMOV", MOVCAJASCls.FECAPE_.Month);
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DIAAPE", MOVCAJASCls.FECAPE_.Day);
                        // An existing movement for the box and FECAPE_ parts is reused. A new one
                        // is stamped with the target user before Agregar.
                        MOVCAJASCls.NROMOV_ = ENr.DB.GetNumber("MCJPORPKR");
                        if (MOVCAJASCls.NROMOV_ == 0)
                        {
                            MOVCAJASCls.NROMOV_ = 0;
                            MOVCAJASCls.USUARI_ = USUARIOSCls.NUMERO_;
                            if (!MOVCAJASCls.Agregar())
                            {
                                throw new Exception("Error al Agregar MOVIMIENTO de CAJA");
                            }
                        }
                        // Each link row takes its fields from the current CAJAS row, then receives
                        // the new entry and the movement number.
                        ASIXCAJACls.SetProperty(Row);
                        ASIXCAJACls.ASIENT_ = AsientosCls.NUMERO_;
                        ASIXCAJACls.NROMOV_ = MOVCAJASCls.NROMOV_;
                        if (!ASIXCAJACls.Agregar())
                        {
                            throw new Exception("Error al Grabar ASIENTO x CAJA");
                        }
                    }
                }
                // The voucher type TIPO_ steers the branches below. Type 4 copies cheques, type 5
                // looks up existing cheques and writes own-cheque and bank data, types 1 and 4
                // copy coupons, and type 2 sets PROVEE_ on new serials.
                COMPROBANTESCls = new COMPROBANTES(EN);
                COMPROBANTESCls.CODIGO_ = MOVCONTABLESCls.COMPRO_;
                COMPROBANTESCls.Validar();
                MOVCHEQUES3Cls = new MOVCHEQUES3(ENr);
                CHEQUES3Cls = new CHEQUES3(ENr);
                foreach (DataRow Row in ds.Tables["OFMOVCHEQ"].Rows)
                {
                    MOVCHEQUES3Cls.SetProperty(Row);
                    // Type 4 inserts a copy of the source cheque. TRANID_ keeps the source
                    // NUMINT_, TRANDE_ takes the header's ASIDEP_, and NUMINT_ is reset before
                    // Agregar. A cheque whose movement is in the cancelled state is not copied; it
                    // is looked up by ASIDEP_ and its source number instead.
                    if (COMPROBANTESCls.TIPO_ == 4)
                    {
                        ds.Tables["CHEQUES3"].DefaultView.RowFilter = "NUMINT = " + MOVCHEQUES3Cls.NUMINT_.ToString();
                        CHEQUES3Cls.SetProperty(ds.Tables["CHEQUES3"].DefaultView[0].Row);
                        CHEQUES3Cls.TRANID_ = CHEQUES3Cls.NUMINT_;
                        CHEQUES3Cls.TRANDE_ = AsientosCls.ASIDEP_;
                        CHEQUES3Cls.NUMINT_ = 0;
                        if (MOVCHEQUES3Cls.ESTADO_ == (short)EEstadosCheques.ecCancelado)
                        {
                            ENr.DB.ClearAllParameters();
                            ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DEPOSI", AsientosCls.ASIDEP_);
                            ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"NUMINT", MOVCHEQUES3Cls.NUMINT_);
                            CHEQUES3Cls.NUMINT_ = ENr.DB.GetNumber("CHEQUES3NUM");
                        }
                        else
                        {
                            if (!CHEQUES3Cls.Agregar())
                            {
                                throw new Exception("Error al Grabar CHEQUES en asiento :" + CHEQUES3Cls.NUMERO_);
                            }
                        }
                    }
                    // Type 5 only looks the cheque up. A result of 0 leaves NUMINT_ at 0, and the
                    // movement row is skipped.
                    if (COMPROBANTESCls.TIPO_ == 5)
                    {
                        ENr.DB.ClearAllParameters();
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DEPOSI", AsientosCls.ASIDEP_);
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"NUMINT", MOVCHEQUES3Cls.NUMINT_);
                        CHEQUES3Cls.NUMINT_ = ENr.DB.GetNumber("CHEQUES3NUM");
                    }
                    // A movement row is written only when a cheque id above zero was resolved. It
                    // then points at that cheque, the new entry and the cash movement linked last.
                    if (CHEQUES3Cls.NUMINT_ > 0)
                    {
                        MOVCHEQUES3Cls.NUMINT_ = CHEQUES3Cls.NUMINT_;
                        MOVCHEQUES3Cls.ASIENT_ = AsientosCls.NUMERO_;
                        MOVCHEQUES3Cls.CAJA_ = ASIXCAJACls.NROMOV_;
                        if (!MOVCHEQUES3Cls.Agregar())
                        {
                            throw new Exception("Error al Grabar CHEQUES en MOVIMIENTO DE CAJA:" + CHEQUES3Cls.NUMERO_);
                        }
                    }
                }
                // Own bank accounts, checkbooks and own cheques are written only for type 5, from
                // CUENTABANCARIA, CHEQUERAS, CHEQUESPRO and MOVCHQPRO.
                if (COMPROBANTESCls.TIPO_ == 5)
                {
                    CUEBANCOS CuebancosCls = new CUEBANCOS(ENr);
                    CHEQUERAS ChequerasCls = new CHEQUERAS(ENr);
                    CHEQUESPRO ChequesproCls = new CHEQUESPRO(ENr);
                    MOVCHEQUESPRO MovchequesproCls = new MOVCHEQUESPRO(ENr);
                    foreach (DataRow Row in ds.Tables["CUENTABANCARIA"].Rows)
                    {
                        CuebancosCls.SetProperty(Row);
                        // TRANID_ keeps the source account number before NUMERO_ is replaced, and
                        // the CHEQUERAS filter below matches on it. An account not found by
                        // ASIDEP_ and TRANID_ is created with TRANDE_ set.
                        CuebancosCls.TRANID_ = Convert.ToInt32(CuebancosCls.NUMERO_);
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DEPOSI", AsientosCls.ASIDEP_);
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"TRANID", CuebancosCls.NUMERO_);
                        // NUMERO_ is a short, so the looked-up number is cast down. A value of 0
                        // means the account is not yet in the target.
                        CuebancosCls.NUMERO_ = (short)ENr.DB.GetNumber("CUEBCOPORTR");
                        if (CuebancosCls.NUMERO_ == 0)
                        {
                            CuebancosCls.TRANDE_ = AsientosCls.ASIDEP_;
                            if (!CuebancosCls.Agregar())
                            {
                                throw new Exception("Error al GRABAR Cuenta Bancaria: " + CuebancosCls.CTABAN_);
                            }
                        }
                        ds.Tables["CHEQUERAS"].DefaultView.RowFilter = "TRANID = " + CuebancosCls.TRANID_.ToString();
                        foreach (DataRowView ChequeraRow in ds.Tables["CHEQUERAS"].DefaultView)
                        {
                            ChequerasCls.SetProperty(ChequeraRow.Row);
                            // Both own-cheque filters are set from the source checkbook number
                            // before NUMERO_ is replaced by the target's. Moving these two lines
                            // below the lookup would filter on the target number and select
                            // different rows.
                            ds.Tables["CHEQUESPRO"].DefaultView.RowFilter = "NODEBANCAR = " + ChequerasCls.NUMERO_.ToString();
                            ds.Tables["MOVCHQPRO"].DefaultView.RowFilter = "NODEBANCAR = " + ChequerasCls.NUMERO_.ToString();
                            ChequerasCls.CUENTA_ = CuebancosCls.NUMERO_;
                            ENr.DB.ClearAllParameters();
                            ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"CUENTA_", ChequerasCls.CUENTA_);
                            ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DESDE_", ChequerasCls.DESDE_);
                            // A checkbook is matched by target account and its starting number
                            // DESDE_, and created when missing. Its target NUMERO_ then goes into
                            // CHEQUE_ for every own cheque and movement under it.
                            ChequerasCls.NUMERO_ = (short)ENr.DB.GetNumber("CHEQUEPORT");
                            if (ChequerasCls.NUMERO_ == 0)
                                if (!ChequerasCls.Agregar())
                                {
                                    throw new Exception("Error al Grabar CHEQUERA: " + ChequerasCls.DESDE_);
                                }
                            foreach (DataRowView ChequeRow in ds.Tables["CHEQUESPRO"].DefaultView)
                            {
                                ChequesproCls.SetProperty(ChequeRow.Row);
                                ChequesproCls.CHEQUE_ = ChequerasCls.NUMERO_;
                                if (!ChequesproCls.Agregar())
                                {
                                    throw new Exception("Error al Grabar CHEQUE PROPIO: " + ChequesproCls.NUMERO_);
                                }
                            }
                            foreach (DataRowView MovChqProRow in ds.Tables["MOVCHQPRO"].DefaultView)
                            {
                                MovchequesproCls.SetProperty(MovChqProRow.Row);
                                MovchequesproCls.ASIENT_ = AsientosCls.NUMERO_;
                                MovchequesproCls.CHEQUE_ = ChequerasCls.NUMERO_;
                                if (!MovchequesproCls.Agregar())
                                {
                                    throw new Exception("Error al Grabar CHEQUE PROPIO: " + MovchequesproCls.NUMERO_);
                                }
                            }
                        }
                    }
                }
                CUEBANCOSCls = new CUEBANCOS(ENr);
                foreach (DataRow Row in ds.Tables["CTABANCARIA"].Rows)
                {
                    CUEBANCOSCls.SetProperty(Row);
                    // CTABANCARIA gets the same remap for every voucher type. The source number
                    // goes into TRANID_, and the target number is found or created. Each MOVBANCOS
                    // row filtered by the source number is then written against the target account
                    // and the new entry.
                    CUEBANCOSCls.TRANID_ = Convert.ToInt32(CUEBANCOSCls.NUMERO_);
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DEPOSI", AsientosCls.ASIDEP_);
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"TRANID", CUEBANCOSCls.NUMERO_);
                    CUEBANCOSCls.NUMERO_ = (short)ENr.DB.GetNumber("CUEBCOPORTR");
                    if (CUEBANCOSCls.NUMERO_ == 0)
                    {
                        CUEBANCOSCls.TRANDE_ = AsientosCls.ASIDEP_;
                        if (!CUEBANCOSCls.Agregar())
                        {
                            throw new Exception("Error al GRABAR Cuenta Bancaria: " + CUEBANCOSCls.CTABAN_);
                        }
                    }
                    MOVBANCOS MOVBANCOSCls = new MOVBANCOS(ENr);
                    ds.Tables["MOVBANCOS"].DefaultView.RowFilter = "TRANID = " + CUEBANCOSCls.TRANID_.ToString();
                    foreach (DataRowView MovBanRow in ds.Tables["MOVBANCOS"].DefaultView)
                    {
                        MOVBANCOSCls.SetProperty(MovBanRow.Row);
                        MOVBANCOSCls.NUMERO_ = CUEBANCOSCls.NUMERO_;
                        MOVBANCOSCls.ASIENT_ = AsientosCls.NUMERO_;
                        if (!MOVBANCOSCls.Agregar())
                        {
                            throw new Exception("Error al Grabar MOVIMIENTO BANCARIO: " + MOVBANCOSCls.OBSERV_);
                        }
                    }
                }
                MOVCUPONESCls = new MOVCUPONES(ENr);
                CUPONESCls = new CUPONES(ENr);
                foreach (DataRow Row in ds.Tables["OFMOVTARJ"].Rows)
                {
                    MOVCUPONESCls.SetProperty(Row);
                    // Types 4 and 1 insert a copy of the coupon, keeping the source id in TRANID_,
                    // while type 5 looks up the existing coupon by ASIDEP_. As with cheques, a
                    // movement is written only for a resolved id above zero, and it is booked on
                    // the cash movement linked last.
                    if (COMPROBANTESCls.TIPO_ == 4 || COMPROBANTESCls.TIPO_ == 1)
                    {
                        ds.Tables["CUPONES"].DefaultView.RowFilter = "NUMINT = " + MOVCUPONESCls.NUMINT_;
                        CUPONESCls.SetProperty(ds.Tables["CUPONES"].DefaultView[0].Row);
                        CUPONESCls.TRANID_ = CUPONESCls.NUMINT_;
                        CUPONESCls.TRANDE_ = AsientosCls.ASIDEP_;
                        CUPONESCls.NUMINT_ = 0;
                        if (!CUPONESCls.Agregar())
                        {
                            throw new Exception("Error al Grabar CUPONES en asiento :" + CUPONESCls.NUMTAR_);
                        }
                    }
                    if (COMPROBANTESCls.TIPO_ == 5)
                    {
                        ENr.DB.ClearAllParameters();
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DEPOSI", AsientosCls.ASIDEP_);
                        ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"NUMINT", MOVCUPONESCls.NUMINT_);
                        CUPONESCls.NUMINT_ = ENr.DB.GetNumber("CUPONES3NUM");
                    }
                    if (CUPONESCls.NUMINT_ > 0)
                    {
                        MOVCUPONESCls.NUMINT_ = CUPONESCls.NUMINT_;
                        MOVCUPONESCls.ASIENT_ = AsientosCls.NUMERO_;
                        MOVCUPONESCls.CAJA_ = ASIXCAJACls.NROMOV_;
                        if (!MOVCUPONESCls.Agregar())
                        {
                            throw new Exception("Error al Grabar CUPONES en MOVIMIENTO DE CAJA:" + CUPONESCls.NUMTAR_);
                        }
                    }
                }
                DETAPLICACIONESCls = new DETAPLICACIONES(ENr);
                foreach (DataRow Row in ds.Tables["APLICACION"].Rows)
                {
                    DETAPLICACIONESCls.SetProperty(Row);
                    // Each application starts at the new entry, and its destination is remapped
                    // through ASIDEP_. A destination not found in the target (result 0) drops the
                    // row without raising an error.
                    DETAPLICACIONESCls.ORIGEN_ = AsientosCls.NUMERO_;
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DEPOSI", AsientosCls.ASIDEP_);
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DESTIN", DETAPLICACIONESCls.DESTIN_);
                    DETAPLICACIONESCls.DESTIN_ = ENr.DB.GetNumber("ASIDEPPORASI");
                    if (DETAPLICACIONESCls.DESTIN_ > 0)
                        if (!DETAPLICACIONESCls.Agregar())
                        {
                            throw new Exception("Error al grabar DETALLE de APLICACION: " + DETAPLICACIONESCls.MONTO_);
                        }
                }
                MOVSERIALESCONTABLESCls = new MOVSERIALESCONTABLES(ENr);
                SERIALESCls = new SERIALES(ENr);
                foreach (DataRow Row in ds.Tables["OFSERIALES"].Rows)
                {
                    MOVSERIALESCONTABLESCls.SetProperty(Row);
                    // The serial row is found in SERIALES by the movement's NROSER_, but it is
                    // matched in the target by its SERIAL_ text, not by id.
                    ds.Tables["SERIALES"].DefaultView.RowFilter = "NUMERO_ = " + MOVSERIALESCONTABLESCls.NROSER_.ToString();
                    SERIALESCls.SetProperty(ds.Tables["SERIALES"].DefaultView[0].Row);
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"SERIAL", SERIALESCls.SERIAL_);
                    SERIALESCls.NUMINT_ = ENr.DB.GetNumber("SERIALESPOR1");
                    // A result of 0 means no serial with that text exists in the target, so it is
                    // created. On a type 2 voucher, it records the resolved account as PROVEE_.
                    // The movement then points at the target serial and the new entry.
                    if (SERIALESCls.NUMINT_ == 0)
                    {
                        if (COMPROBANTESCls.TIPO_ == 2)
                            SERIALESCls.PROVEE_ = Cuentas1Cls.NUMINT_;
                        if (!SERIALESCls.Agregar())
                        {
                            throw new Exception("Error al ALTA DE Serial del Articulo: " + SERIALESCls.SERIAL_);
                        }
                    }
                    MOVSERIALESCONTABLESCls.NROSER_ = SERIALESCls.NUMINT_;
                    MOVSERIALESCONTABLESCls.ASIENT_ = AsientosCls.NUMERO_;
                    if (!MOVSERIALESCONTABLESCls.Agregar())
                    {
                        throw new Exception("Error al Grabar Serial del Articulo: " + SERIALESCls.SERIAL_);
                    }
                }
                MOVVENTASCls = new MOVVENTAS(ENr);
                VENDEDORESClsTit = new VENDEDORES(ENr);
                foreach (DataRow Row in ds.Tables["MOVVENTAS"].Rows)
                {
                    MOVVENTASCls.SetProperty(Row);
                    // The seller is found in the VENDEDOR table by the movement's VENDED_ and
                    // added when absent. The movement is then re-pointed at that seller and the
                    // new entry.
                    ds.Tables["VENDEDOR"].DefaultView.RowFilter = "NUMERO_ = " + MOVVENTASCls.VENDED_.ToString();
                    VENDEDORESClsTit.SetProperty(ds.Tables["VENDEDOR"].DefaultView[0].Row);
                    if (!VENDEDORESClsTit.Validar())
                    {
                        if (!VENDEDORESClsTit.Agregar())
                        {
                            throw new Exception("Error al Agregar VENDEDOR: " + VENDEDORESClsTit.NOMBRE_);
                        }
                    }
                    MOVVENTASCls.VENDED_ = VENDEDORESClsTit.NUMERO_;
                    MOVVENTASCls.ASIENT_ = AsientosCls.NUMERO_;
                    if (!MOVVENTASCls.Agregar())
                    {
                        throw new Exception("Error al Grabar Movimiento de Ventas del Vendedor " + VENDEDORESClsTit.NOMBRE_);
                    }
                }
                DETCONXNOCONXARTCls = new DETCONXNOCONXART(ENr);
                foreach (DataRow Row in ds.Tables["CONAFECONTA"].Rows)
                {
                    DETCONXNOCONXARTCls.SetProperty(Row);
                    DETCONXNOCONXARTCls.ASIENT_ = AsientosCls.NUMERO_;
                    DETCONXNOCONXARTCls.REGLON_ = DETCONXNOCONXARTCls.REGLON_;
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"NUMINT", DETCONXNOCONXARTCls.NUMINT_);
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DEPOSI", AsientosCls.ASIDEP_);
                    // Concept details whose NUMINT_ cannot be remapped through ASIDEP_ (result 0)
                    // are skipped.
                    DETCONXNOCONXARTCls.NUMINT_ = ENr.DB.GetNumber("CONXNOPORASI");
                    if (DETCONXNOCONXARTCls.NUMINT_ > 0)
                    {
                        if (!DETCONXNOCONXARTCls.Agregar())
                        {
                            throw new Exception("Error al Grabar Concepto No Contable:" + DETCONXNOCONXARTCls.NUMINT_);
                        }
                    }
                }
                NOCONXCONCls = new NOCONXCON(ENr);
                foreach (DataRow Row in ds.Tables["NOCONCON"].Rows)
                {
                    NOCONXCONCls.SetProperty(Row);
                    ENr.DB.ClearAllParameters();
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"DEPOSI", AsientosCls.ASIDEP_);
                    ENr.DB.AddParameter(ENr.DB.ParamPrefix()+"NUMNCO", NOCONXCONCls.NUMNCO_);
                    // NUMNCO_ is remapped through ASIDEP_. Rows that resolve to 0 are skipped, and
                    // the rest are tied to the new entry through NUMCON_.
                    NOCONXCONCls.NUMNCO_ = ENr.DB.GetNumber("ASIPORDEP");
                    if (NOCONXCONCls.NUMNCO_ > 0)
                    {
                        NOCONXCONCls.NUMCON_ = AsientosCls.NUMERO_;
                        if (!NOCONXCONCls.Agregar())
                        {
                            throw new Exception("Error al Grabar Concepto No Contable:" + NOCONXCONCls.NUMNCO_);
                        }
                    }
                }
                DETRETENCIONESCls = new DETRETENCIONES(ENr);
                foreach (DataRow Row in ds.Tables["DETRETENCIONES"].Rows)
                {
                    DETRETENCIONESCls.SetProperty(Row);
                    // Retention details are inserted as new rows: NUMINT_ is reset before Agregar,
                    // and ASIENT_ is set to the new entry.
                    DETRETENCIONESCls.NUMINT_ = 0;
                    DETRETENCIONESCls.ASIENT_ = AsientosCls.NUMERO_;
                    if (!DETRETENCIONESCls.Agregar())
                    {
                        throw new Exception("Error al Grabar Detalle de Retencion: " + DETRETENCIONESCls.COMPRO_ + ", " + DETRETENCIONESCls.NUMERO_);
                    }
                }
                ENr.DB.FinTransaccion();
                // The commit follows the last child table, and the value returned is the target
                // number of the new entry.
                return AsientosCls.NUMERO_;
            }
            catch (Exception)
            {
                ENr.DB.RollbackTransaccion();
                throw;
            }
        }
        /// <summary>
        /// Deletes entry nAsi and what is tied to it in one EN transaction, returning true or
        /// rolling back and throwing. The order is: check the header and voucher, then unwind cash
        /// links, bank links and coupon links. Next come the application and serial-location rows
        /// (with origin entries switched when DETALL_ is 4), detail rows, the serial stock check
        /// and tax rows. The header follows, then more rows keyed by the entry, a recursive delete
        /// of a linked entry, the balance check and two last commands.
        /// </summary>
        public bool Eliminar(int nAsi) 
        {
            MOVCONTABLES MOVCONTABLESCls = new MOVCONTABLES(EN);
            COMPROBANTES COMPROBANTESCls = new COMPROBANTES(EN);
            MOVCONTABLESCls.ASIENT_ = nAsi;
            try
            {
                EN.DB.InicioTransaccion();
                // The header and voucher are checked inside the transaction. A missing entry or
                // voucher code throws before anything is deleted.
                if (!MOVCONTABLESCls.Validar())
                {
                    throw new Exception("No se encuentra el Asiento Contable: " + nAsi.ToString());
                }
                COMPROBANTESCls.CODIGO_ = MOVCONTABLESCls.COMPRO_;
                if (!COMPROBANTESCls.Validar())
                {
                    throw new Exception("El Código de Comprobante no se encuentra: " + MOVCONTABLESCls.COMPRO_);
                }
                // dtCaj and dtTmp are reused across the cash, bank and coupon queries below.
                DataTable dtCaj = new DataTable();
                DataTable dtTmp = new DataTable();
                string Sentencia = null;
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                Sentencia = "CAJAASI";
                EN.DB.Query(Sentencia, dtCaj);
                // For each cash link, a movement that still has cheques blocks the delete.
                // Otherwise the link is removed.
                if (dtCaj.Rows.Count > 0)
                {
                    foreach (DataRow dr in dtCaj.Rows)
                    {
                        EN.DB.ClearAllParameters();
                        EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                        EN.DB.AddParameter(EN.DB.ParamPrefix()+"NROCAJ", dr["NROCAJ"]);
                        EN.DB.AddParameter(EN.DB.ParamPrefix()+"NROMOV",dr["NROMOV"]);
                        Sentencia = "MOVCAJAPORROID";
                        EN.DB.Query(Sentencia, dtTmp);
                        if (dtTmp.Rows.Count > 0)
                        {
                            throw new Exception("El MOVIMIENTO DE CAJA N° " + Strings.Trim(dr["NROMOV"].ToString()) + " posee Cheques!!");
                        }
                        else
                        {
                            EN.DB.ClearAllParameters();
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"NROMOV",dr["NROCAJ"]);
                            Sentencia = "DELASIXCAJPORIDS";
                            if (!(EN.DB.Execute(Sentencia)))
                            {
                                throw new Exception("Error al Eliminar de la Tabla ASIENTO x CAJA ID ASIENTO: " + dr["NROMOV"].ToString());
                            }
                        }
                        // After the link is removed, the cash movement itself is deleted only when
                        // the remaining-link lookup returns 0.
                        EN.DB.ClearAllParameters();
                        EN.DB.AddParameter(EN.DB.ParamPrefix()+"NROCAJ", dr["NROMOV"]);
                        Sentencia = "MOVCJAASIXCAJYID";
                        if (EN.DB.GetNumber(Sentencia) == 0)
                        {
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"NROCAJ", dr["NROMOV"]);
                            Sentencia = "DELMOVCAJpOREMROCAJY";
                            if (!(EN.DB.Execute(Sentencia)))
                            {
                                throw new Exception("Error al ELIMINAR MOVIMIENTO CAJA ID ASIENTO: " +dr["NROMOV"].ToString());
                            }
                        }
                    }
                }
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTOS", MOVCONTABLESCls.ASIENT_);
                Sentencia = ("PORFORPAGASI");
                EN.DB.Query(Sentencia, dtCaj);
                // For each bank link row, the lookup must return rows. A count is then read before
                // the link is deleted, and a count of 1 or less deletes the bank row as well.
                // Example: a count of 1 removes both the link and the bank row, while 2 removes
                // only the link.
                if (dtCaj.Rows.Count > 0)
                {
                    foreach (DataRow dr in dtCaj.Rows)
                    {
                        EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                        EN.DB.AddParameter(EN.DB.ParamPrefix()+"CTACTE", dr["CTACTE"]);
                        EN.DB.AddParameter(EN.DB.ParamPrefix()+"CUITFIS", dr["CUITFIS"]);
                        Sentencia = "IDENSCTAXASIYCTA";
                        EN.DB.Query(Sentencia, dtTmp);
                        if (dtTmp.Rows.Count == 0)
                        {
                            throw new Exception("El MOVIMIENTO DE CAJA N° " + dr["CUITFIS"].ToString() + " posee Cheques!!");
                        }
                        else
                        {
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"CTACTE", dr["CTACTE"]);
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"CUITFIS", dr["CUITFIS"]);
                            Sentencia = "COTABINFORSMKTS";
                            int vAsiento = EN.DB.GetNumber(Sentencia);
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"CTACTE", dr["CTACTE"]);
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"CUITFIS",dr["CUITFIS"]);
                            Sentencia = "DELASIXCAJPORIDS";
                            if (!(EN.DB.Execute(Sentencia)))
                            {
                                throw new Exception("Error al Eliminar de la Tabla ASIENTO x CAJA ID ASIENTO: " + dr["CTACTE"].ToString());
                            }
                            if (vAsiento <= 1)
                            {
                                EN.DB.AddParameter(EN.DB.ParamPrefix()+"CTACTE", dr["CTACTE"]);
                                EN.DB.AddParameter(EN.DB.ParamPrefix()+"CUITFIS", dr["CUITFIS"]);
                                Sentencia = ("CORTACTACORPORASI");
                                if (!(EN.DB.Execute(Sentencia)))
                                {
                                    throw new Exception("Error al ELIMINAR CUENTA BANCARIA ID ASIENTO: " + dr["CTACTE"].ToString());
                                }
                            }
                        }
                    }
                }
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                Sentencia = "ASINOLISTOSPORDEPO";
                EN.DB.Query(Sentencia, dtCaj);
                // Coupon links follow the same pattern. The row must be found, a count is read
                // before its link is deleted, and a count of 1 or less deletes the related row as
                // well.
                if (dtCaj.Rows.Count > 0)
                {
                    foreach (DataRow dr in dtCaj.Rows)
                    {
                        EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", dr["CTACTE"]);
                        EN.DB.AddParameter(EN.DB.ParamPrefix()+"DEPOSI", MOVCONTABLESCls.ASIENT_);
                        Sentencia = "NROMOVSPORCTACAJA";
                        EN.DB.Query(Sentencia, dtTmp);
                        if (dtTmp.Rows.Count == 0)
                        {
                            throw new Exception("El MOVIMIENTO DE CUPON N° " + dr["CTACTE"].ToString() + " posee Cheques!!");
                        }
                        EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", dr["CTACTE"]);
                        Sentencia = "PORCAJAMEGESDPORCAJA";
                        int nAsiMovs = EN.DB.GetNumber(Sentencia);
                        EN.DB.AddParameter(EN.DB.ParamPrefix()+"CTACTE", dr["CTACTE"]);
                        EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                        Sentencia = "DELASIXCAJPORIDS";
                        if (!(EN.DB.Execute(Sentencia)))
                        {
                            throw new Exception("Error al Eliminar de la Tabla ASIENTO x CAJA ID ASIENTO: " + dr["CTACTE"].ToString());
                        }
                        if (nAsiMovs <= 1)
                        {
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"CTACTE", dr["CTACTE"]);
                            Sentencia = ("CORTACTACORPORASI");
                            if (!(EN.DB.Execute(Sentencia)))
                            {
                                throw new Exception("Error al ELIMINAR CUENTA BANCARIA ID ASIENTO: " + dr["CTACTE"].ToString());
                            }
                        }
                    }
                }
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                // These two commands remove the entry's application and serial-location rows for
                // every voucher type.
                Sentencia = "COTABINDETC";
                if (!(EN.DB.Execute(Sentencia)))
                {
                    throw new Exception("Error al Eliminar de la Tabla MOVIMIENTOS DE APLICACIONES");
                }
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                Sentencia = "CPUERTQRS";
                if (!(EN.DB.Execute(Sentencia)))
                {
                    throw new Exception("Error al Eliminar de la Tabla UBICACION SERIALES");
                }
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                // When the voucher's DETALL_ is 4, each origin entry of the applications whose
                // FORPAG_ is 1 is switched to 2 and saved. This happens before the application
                // rows are deleted, because the query that finds the origins runs first.
                if (COMPROBANTESCls.DETALL_ == 4)
                {
                    MOVCONTABLES AuxCls = new MOVCONTABLES(EN);
                    EN.DB.Query("ASIPLIPORASI", dtCaj);
                    if (dtCaj.Rows.Count > 0)
                    {
                        foreach (DataRow dr in dtCaj.Rows)
                        {
                            AuxCls.ASIENT_ = NNInt32(dr["ORIGEN"]);
                            if (AuxCls.Validar())
                            {
                                if (AuxCls.FORPAG_ == 1)
                                {
                                    AuxCls.FORPAG_ = 2;
                                    if (!AuxCls.Modificar())
                                    {
                                        throw new Exception("Error al Modificar Moviemiento Contable");
                                    }
                                }
                            }
                        }
                    }
                    AuxCls = null;
                }
                Sentencia = "COPAAIQSTQR";
                if (!(EN.DB.Execute(Sentencia)))
                {
                    throw new Exception("Error al Eliminar de la Tabla MOVIMIENTOS de APLICACIONES");
                }
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",  MOVCONTABLESCls.ASIENT_);
                // Detail rows are deleted before the serial stock check and before the header.
                Sentencia = "ASICONTABLES";
                if (!(EN.DB.Execute(Sentencia)))
                {
                    throw new Exception("Error al Eliminar de la Tabla DETALLE DEL ASIENTO");
                }
                // For type 1, or type 2 with SIGSTK_ set to "-", the entry's serials are read
                // before their rows are deleted. Each serial's stock is then checked, and any
                // value outside 0 to 1 aborts. Example: a stock of 0 or 1 passes, while 2 or -1
                // throws and rolls everything back.
                if ((COMPROBANTESCls.TIPO_ == 1) || (COMPROBANTESCls.TIPO_ == 2 && COMPROBANTESCls.SIGSTK_ == "-"))
                {
                    DataTable dtCompSeriales = new DataTable();
                    EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", nAsi);
                    EN.DB.Query("DEVSALBUSCO", dtCompSeriales);
                    Sentencia = "MHDFLAVQTAA";
                    if (!(EN.DB.Execute(Sentencia)))
                    {
                        throw new Exception("Error al Eliminar de la Tabla MOVIMIENTOS DE APLICACIONES");
                    }
                    if (dtCompSeriales.Rows.Count > 0)
                    {
                        foreach (DataRow dr in dtCompSeriales.Rows)
                        {
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"NUMINT", dr["NROSER"]);
                            double StockSerial = EN.DB.GetNumber("SERIALESPORNU");
                            if (StockSerial < 0 || StockSerial > 1)
                            {
                                throw new Exception("Error con el stock del serial seleccionado" + NNString(StockSerial));
                            }
                        }
                    }
                    dtCompSeriales = null;
                }
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                Sentencia = "ASIMOVIIDD";
                if (!(EN.DB.Execute(Sentencia)))
                {
                    throw new Exception("Error al Eliminar de la Tabla DETALLE DE IVA y TRIBUTOS");
                }
                // MOVCONTABLESCls.Eliminar removes the movement header that the Validar at the
                // start loaded.
                if (!(MOVCONTABLESCls.Eliminar()))
                {
                    throw new Exception("Error al Eliminar de la Tabla CABECERAS DE ASIENTOS");
                }
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",MOVCONTABLESCls.ASIENT_);
                // Further rows keyed by the entry are removed after the header. Any failing
                // command throws and undoes all the steps above.
                Sentencia = "IDMOVASIXASI";
                if (!(EN.DB.Execute(Sentencia)))
                {
                    throw new Exception("Error al Eliminar de la Tabla CABECERA de CONTABLE");
                }
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",  MOVCONTABLESCls.ASIENT_);
                Sentencia = "MOVCONIX";
                if (!(EN.DB.Execute(Sentencia)))
                {
                    throw new Exception("Error al Eliminar de la Tabla DETALLE DEL ASIENTO");
                }
                // When the parameter can be set, an entry linked to this one is looked up and
                // deleted by a recursive Eliminar. That call opens and ends its own transaction on
                // the same EN.DB while this one is still open, and its failure surfaces here as an
                // exception.
                if (EN.SetearParametro("VARALESTINV*"))
                {
                    EN.DB.AddParameter(EN.DB.ParamPrefix()+"MEMO1", EN.Parametro.MEMO1_);
                    EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                    int nAsiDep = EN.DB.GetNumber("ASIENTOSPORS1");
                    if (nAsiDep != 0)
                    {
                        if (!Eliminar(nAsiDep))
                        {
                            throw new Exception("Error al Eliminar Asiento Contable Depositado");
                        }
                    }
                }
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                Sentencia = "SALDOCUENTAPORASI";
                // The balance check runs after the deletes, inside the transaction, so it sees the
                // state the delete would leave behind. A non-empty account name aborts and rolls
                // back every step.
                string Mensaje = EN.DB.GetString(Sentencia);
                if (!(string.IsNullOrEmpty(Mensaje)))
                {
                    throw new Exception("La operación dejaría la cuenta " + Mensaje + " con saldo negativo!!!");
                }
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                Sentencia = "ASIRECDIDIQSA";
                if (!(EN.DB.Execute(Sentencia)))
                {
                    throw new Exception("Error al Eliminar de la Tabla RECONGELACION DE INDICES");
                }
                // Rows of this last table are removed only when the PIE_FORMU* parameter can be
                // set.
                if (EN.PH.Setear("PIE_FORMU*"))
                {
                    Sentencia = "COLIDIX";
                    if (!(EN.DB.Execute(Sentencia)))
                    {
                        throw new Exception("Error al Eliminar de la Tabla HITOS");
                    }
                }
                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception)
            {
                EN.DB.RollbackTransaccion();
                throw;
            }
        }
        /// <summary>
        /// Manual entries have only tax detail and header rows to remove here. Both deletes run in
        /// one transaction, so a failure in either rolls back both.
        /// </summary>
        public bool EliminarAsiManual(int nAsi) 
        {
            try
            {
                EN.DB.InicioTransaccion();
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", nAsi);
                string Sentencia = "ASIMOVIIDD";
                if (!(EN.DB.Execute(Sentencia)))
                {
                    throw new Exception("Error al Eliminar de la Tabla DETALLE DE IVA y TRIBUTOS");
                }
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",nAsi);
                Sentencia = "IDMOVASIXASI";
                if (!(EN.DB.Execute(Sentencia)))
                {
                    throw new Exception("Error al Eliminar de la Tabla CABECERA de CONTABLE");
                }
                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception)
            {
                EN.DB.RollbackTransaccion();
                throw;
            }
        }
        /// <summary>
        /// Voids entry nAsi without deleting its header. Dependent links are unwound much as in
        /// Eliminar, and detail and tax rows are removed. The header is kept, with FECANU_ set, a
        /// marker prefixed to OBSERV_ and a log line written. Returns true, or rolls back and
        /// throws.
        /// </summary>
        public bool Anular(int nAsi, DateTime FecAnu) 
        {
            MOVCONTABLES MOVCONTABLESCls = new MOVCONTABLES(EN);
            MOVCONTABLESCls.ASIENT_ = nAsi;
            DataTable dtTmp = new DataTable();
            DataTable dtCAE = new DataTable();
            try
            {
                EN.DB.InicioTransaccion();
                if (!MOVCONTABLESCls.Validar())
                {
                    throw new Exception("No se encuentra el Asiento Contable: " + nAsi.ToString());
                }
                MOVCONTABLESCls.FECANU_ = FecAnu;
                COMPROBANTES COMPROBANTESCls = new COMPROBANTES(EN);
                COMPROBANTESCls.CODIGO_ = MOVCONTABLESCls.COMPRO_;
                if (!COMPROBANTESCls.Validar())
                {
                    throw new Exception("El Código de Comprobante no se encuentra!!");
                }
                string Sentencia;
                // Types 4 and 5, and entries with FORPAG_ 1 and TARCRE_ above 0, have their cash,
                // bank, coupon and application links unwound here. They also need a real FecAnu,
                // because the default DateTime aborts.
                if ((COMPROBANTESCls.TIPO_ == 4 || COMPROBANTESCls.TIPO_ == 5 || (MOVCONTABLESCls.FORPAG_ == 1 && MOVCONTABLESCls.TARCRE_ > 0)))
                {
                    if (MOVCONTABLESCls.FECANU_ == default(DateTime))
                    {
                        throw new Exception("Error con la fecha de anulación del cupón");
                    }
                    EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                    Sentencia = "CAJAASI";
                    EN.DB.Query(Sentencia, dtTmp);
                    if (dtTmp.Rows.Count > 0)
                    {
                        foreach (DataRow dr in dtTmp.Rows)
                        {
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"NROCAJ", dr["NROCAJ"]);
                            Sentencia = "MOVCAJLISSYP";
                            EN.DB.Query(Sentencia, dtCAE);
                            // A cash link whose movement cannot be found aborts. Otherwise a count
                            // is read before the link is deleted, and a count of 1 or less deletes
                            // the cash movement too.
                            if (dtCAE.Rows.Count == 0)
                            {
                                throw new Exception("El MOVIMIENTO DE CAJA N° " + dr["NROCAJ"].ToString() + " no se encuentra!!");
                            }
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", dr["NROCAJ"]);
                            Sentencia = "PORIOIARQS";
                            int CantCobClNum = EN.DB.GetNumber(Sentencia);
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"NROCAJ", dr["NROCAJ"]);
                            Sentencia = "DELASIXCAJPORIDS";
                            if (!(EN.DB.Execute(Sentencia)))
                            {
                                throw new Exception("Error al Eliminar de la Tabla ASIENTO x CAJA ID ASIENTO: " + dr["NROCAJ"].ToString());
                            }
                            if (CantCobClNum <= 1)
                            {
                                EN.DB.AddParameter(EN.DB.ParamPrefix()+"NROCAJ", dr["NROCAJ"]);
                                Sentencia = "DELMOVCAJpOREMROCAJY";
                                if (!(EN.DB.Execute(Sentencia)))
                                {
                                    throw new Exception("Error al ELIMINAR MOVIMIENTO CAJA ID ASIENTO: " + dr["NROCAJ"].ToString());
                                }
                            }
                        }
                    }
                    // Bank link rows are not deleted here. Each must be found, and its own cheque
                    // is then updated instead.
                    EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                    Sentencia = "PORFORPAGASI";
                    EN.DB.Query(Sentencia, dtTmp);
                    if (dtTmp.Rows.Count > 0)
                    {
                        foreach(DataRow dr in dtTmp.Rows)
                        {
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"CTACTE", dr["CTACTE"]);
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"CUITFIS", dr["CUITFIS"]);
                            Sentencia = "IDENSCTAXASIYCTA";
                            EN.DB.Query(Sentencia, dtCAE);
                            if (dtCAE.Rows.Count == 0)
                            {
                                throw new Exception("El MOVIMIENTO DE CUENTA BANCARIA N° " + dr["CUITFIS"].ToString() + " no se encuentra!!");
                            }
                            // The own cheque is marked with the ANULADAS state and the current
                            // time. It is keyed by the checkbook, number and row values taken from
                            // the bank link row.
                            MOVCHEQUESPRO MOVCHEQUESPROCls = new MOVCHEQUESPRO(EN)
                            {
                                CHEQUE_ = NNInt16(dr["CTACTE"]),
                                NUMERO_ = NNInt32(dr["CUITFIS"]),
                                ASIENT_ = NNInt32(MOVCONTABLESCls.ASIENT_),
                                REGLON_ = NNInt16(dr["MINBAS"]),
                                ESTADO_ = NNInt16(EEstadosCheques.ANULADAS),
                                FECHA_ = Now()
                            };
                            if (!MOVCHEQUESPROCls.Modificar())
                            {
                                throw new Exception("Error al Modificar el Raya");
                            }
                        }
                    }
                    // Coupon links are unwound exactly as in Eliminar: found, counted, unlinked,
                    // and the related row removed when the count is 1 or less.
                    EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                    Sentencia = "ASINOLISTOSPORDEPO";
                    EN.DB.Query(Sentencia, dtTmp);
                    if (dtTmp.Rows.Count > 0)
                    {
                        foreach (DataRow dr in dtTmp.Rows)
                        {
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", dr["CTACTE"]);
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"DEPOSI", MOVCONTABLESCls.ASIENT_);
                            Sentencia = "NROMOVSPORCTACAJA";
                            EN.DB.Query(Sentencia, dtCAE);
                            if (dtCAE.Rows.Count == 0)
                            {
                                throw new Exception("El MOVIMIENTO DE CUPON N° " + dr["CTACTE"].ToString() + " no se encuentra!!");
                            }
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", dr["CTACTE"]);
                            Sentencia = "PORCAJAMEGESDPORCAJA";
                            int nAsiMovs = EN.DB.GetNumber(Sentencia);
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"CTACTE", dr["CTACTE"]);
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                            Sentencia = "DELASIXCAJPORIDS";
                            if (!(EN.DB.Execute(Sentencia)))
                            {
                                throw new Exception("Error al Eliminar de la Tabla ASIENTO x CAJA ID ASIENTO: " + dr["CTACTE"].ToString());
                            }
                            if (nAsiMovs <= 1)
                            {
                                EN.DB.AddParameter(EN.DB.ParamPrefix()+"CTACTE", dr["CTACTE"]);
                                Sentencia = ("CORTACTACORPORASI");
                                if (!(EN.DB.Execute(Sentencia)))
                                {
                                    throw new Exception("Error al ELIMINAR CUENTA BANCARIA ID ASIENTO: " + dr["CTACTE"].ToString());
                                }
                            }
                        }
                    }
                    // Application and serial-location rows are removed here, and for DETALL_ 4 the
                    // origin entries have FORPAG_ switched from 1 to 2, as in Eliminar.
                    EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                    Sentencia = "COTABINDETC";
                    if (!(EN.DB.Execute(Sentencia)))
                    {
                        throw new Exception("Error al Eliminar de la Tabla MOVIMIENTOS DE APLICACIONES");
                    }
                    EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                    Sentencia = "CPUERTQRS";
                    if (!(EN.DB.Execute(Sentencia)))
                    {
                        throw new Exception("Error al Eliminar de la Tabla UBICACION SERIALES");
                    }
                    EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",  MOVCONTABLESCls.ASIENT_);
                    if (COMPROBANTESCls.DETALL_ == 4)
                    {
                        MOVCONTABLES AuxCls = new MOVCONTABLES(EN);
                        EN.DB.Query("ASIPLIPORASI", dtTmp);
                        if (dtTmp.Rows.Count > 0)
                        {
                            foreach (DataRow dr in dtTmp.Rows)
                            {
                                AuxCls.ASIENT_ = NNInt32(dr["ORIGEN"]);
                                if (AuxCls.Validar())
                                {
                                    if (AuxCls.FORPAG_ == 1)
                                    {
                                        AuxCls.FORPAG_ = 2;
                                        if (!AuxCls.Modificar())
                                        {
                                            throw new Exception("Error al Modificar Moviemiento Contable");
                                        }
                                    }
                                }
                            }
                        }
                        AuxCls = null;
                    }
                    Sentencia = "COPAAIQSTQR";
                    if (!(EN.DB.Execute(Sentencia)))
                    {
                        throw new Exception("Error al Eliminar de la Tabla MOVIMIENTOS de APLICACIONES");
                    }
                }
                // From here on, every voucher type loses its detail and tax rows, including types
                // outside the unwind branch above.
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",MOVCONTABLESCls.ASIENT_);
                Sentencia = "ASICONTABLES";
                if (!(EN.DB.Execute(Sentencia)))
                {
                    throw new Exception("Error al Eliminar de la Tabla DETALLE DEL ASIENTO");
                }
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO",MOVCONTABLESCls.ASIENT_);
                Sentencia = "ASIMOVIIDD";
                if (!(EN.DB.Execute(Sentencia)))
                {
                    throw new Exception("Error al Eliminar de la Tabla DETALLE DE IVA y TRIBUTOS");
                }
                // Only type 1 vouchers with AFESTK_ false go through the serial stock check, using
                // the same 0 to 1 rule as Eliminar.
                if (COMPROBANTESCls.TIPO_ == 1 && !COMPROBANTESCls.AFESTK_)
                {
                    EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                    DataTable dtCompSeriales = new DataTable();
                    EN.DB.Query("DEVSALBUSCO", dtCompSeriales);
                    Sentencia = "MHDFLAVQTAA";
                    if (!(EN.DB.Execute(Sentencia)))
                    {
                        throw new Exception("Error al Eliminar de la Tabla MOVIMIENTOS DE APLICACIONES");
                    }
                    double StockSerial;
                    StockSerial = 0;
                    if (dtCompSeriales.Rows.Count > 0)
                    {
                        foreach (DataRow dr in dtCompSeriales.Rows)
                        {
                            EN.DB.AddParameter(EN.DB.ParamPrefix()+"NUMINT", dr["NROSER"]);
                            StockSerial = EN.DB.GetNumber("SERIALESPORNU");
                            if (StockSerial < 0 || StockSerial > 1)
                            {
                                throw new Exception("Error con el stock del serial seleccionado" + StockSerial.ToString());
                            }
                        }
                    }
                    dtCompSeriales = null;
                }
                // DateTime.FromBinary(0) equals default(DateTime). So a call without a date logs A
                // and prefixes *** ANULADO ***, while a dated call logs N and prefixes PASADO A NO
                // OFICIAL. The voucher cases checked above throw on a default date, so they only
                // reach the dated path. Example: Anular(10, default) on a type 3 voucher with
                // FORPAG_ not 1 makes OBSERV_ start with *** ANULADO *** - followed by its old
                // text.
                if (MOVCONTABLESCls.FECANU_ == DateTime.FromBinary(0))
                {
                    EN.GrabarLog("A", MOVCONTABLESCls.COMPRO_ + " - " + MOVCONTABLESCls.NROCOM_, MOVCONTABLESCls.ASIENT_, string.Empty);
                    MOVCONTABLESCls.OBSERV_ = "*** ANULADO *** - " + MOVCONTABLESCls.OBSERV_;
                }
                else
                {
                    EN.GrabarLog("N", MOVCONTABLESCls.COMPRO_ + " - " + MOVCONTABLESCls.NROCOM_, MOVCONTABLESCls.ASIENT_, string.Empty);
                    MOVCONTABLESCls.OBSERV_ = "PASADO A NO OFICIAL" + MOVCONTABLESCls.OBSERV_;
                }
                // Modificar saves FECANU_ and the new OBSERV_ onto the header that is kept.
                if (!(MOVCONTABLESCls.Modificar()))
                {
                    throw new Exception("Error al ANULAR CABECERAS DE ASIENTOS");
                }
                // A linked entry is voided recursively with the same date, in its own transaction
                // on the same EN.DB.
                if (EN.SetearParametro("VARALESTINV*"))
                {
                    EN.DB.AddParameter(EN.DB.ParamPrefix()+"MEMO1", EN.Parametro.MEMO1_);
                    EN.DB.AddParameter(EN.DB.ParamPrefix()+"ASIENTO", MOVCONTABLESCls.ASIENT_);
                    int nAsiDep = EN.DB.GetNumber("ASIENTOSPORS1");
                    if (nAsiDep != 0)
                    {
                        if (!Anular(nAsiDep, MOVCONTABLESCls.FECANU_))
                        {
                            throw new Exception("Error al Eliminar Asiento Contable");
                        }
                    }
                }
                EN.DB.FinTransaccion();
                dtTmp = null;
                dtCAE = null;
                return true;
            }
            catch (Exception)
            {
                EN.DB.RollbackTransaccion();
                throw;
            }
        }
        /// <summary>
        /// Reads a delimited chart of accounts into a table shaped by the PLANCUENTAS query, adding
        /// a Boolean ACTIVO column, with one row per input line. The first field is cut to 12
        /// characters for the code and the second to 40 for the description. A line that fails is
        /// kept as a row with CUENTA_ set to Error and the exception text, so one bad line does not
        /// stop the import.
        /// </summary>
        public DataTable ImportPlan(TextFieldParser MyReader, string sDelimiter = ";")
        {
            DataTable TablaImp = new DataTable();
            PLANCUENTAS PLANCUENTASCls = new PLANCUENTAS(EN);
            PLANCUENTASCls.Consultar(TablaImp, "APLCNITTAC");
            TablaImp.Columns["CUENTA_"].MaxLength = 60;
            TablaImp.Columns.Add("ACTIVO", Type.GetType("System.Boolean"));
            // The caller's parser is switched to delimited mode with sDelimiter (a semicolon by
            // default) before reading. The caller keeps ownership of the parser.
            MyReader.TextFieldType = FieldType.Delimited;
            MyReader.SetDelimiters(sDelimiter);
            while (!(MyReader.EndOfData))
            {
                DataRow Row = TablaImp.NewRow();
                try
                {
                    // A line with fewer than two fields throws IndexOutOfRangeException here and
                    // becomes an Error row through the catch.
                    string[] Linea = MyReader.ReadFields();
                    Row["CUENTA_"] = Left(Linea[0], 12);
                    Row["DESCRI_"] = Left(Linea[1], 40);
                    // Reading Mid as a 1-based start and length, the 12-character code splits into
                    // its first character and groups at positions 2-3, 4-5, 6-8 and 9-12. A code
                    // with a non-zero last group is inactive when any higher group is all zeros;
                    // every other 12-character code is active, and shorter codes are inactive.
                    // Example: 110101001000 is active, 100000000001 is inactive because 6-8 is
                    // 000, and 110000000000 is active because 9-12 is 0000.
                    if (Len(NNString(Row["CUENTA_"])) == 12)
                    {
                        if (Mid(Row["CUENTA_"].ToString(), 9, 4) != "0000" && (Mid(Row["CUENTA_"].ToString(), 6, 3) == "000" || Mid(Row["CUENTA_"].ToString(), 4, 2) == "00" || Mid(Row["CUENTA_"].ToString(), 2, 2) == "00"))
                        {
                            Row["ACTIVO"] = 0;
                        }
                        else
                        {
                            Row["ACTIVO"] = 1;
                        }
                    }
                    else
                    {
                        Row["ACTIVO"] = 0;
                    }
                    // The Boolean column stores the 1 or 0 above as True or False, so this string
                    // test matches active rows only. Those rows get FormatoLineaPlan's indented
                    // description.
                    if (Row["ACTIVO"].ToString() == "True")
                        Row["DESCRI_"] = FormatoLineaPlan(Row["CUENTA_"].ToString(), Row["DESCRI_"].ToString());
                }
                catch(Exception excep){
                    // Error rows carry ACTIVO false, so they are not formatted.
                    Row["CUENTA_"] = "Error";
                    Row["DESCRI_"] = Left(excep.Message,40);
                    Row["ACTIVO"] = 0;
                }
                TablaImp.Rows.Add(Row);
            }
            // Only the default view is sorted; the table's Rows collection keeps input order.
            TablaImp.DefaultView.Sort = "CUENTA_";
            return TablaImp;
        }
        /// <summary>
        /// Indents the description by the deepest non-zero group of the code. A non-zero last group
        /// gives 12 spaces and proper case. Non-zero groups 6-8, 4-5 or 2-3 give 9, 6 or 3 spaces,
        /// and a first-level code gets no indent; these are upper case. Example: 110100000000 has
        /// groups 9-12 and 6-8 at zero and 4-5 at 10, so it gets 6 spaces and an upper-cased
        /// description.
        /// </summary>
        public string FormatoLineaPlan(string Cuenta, string Descripcion)
        {
            if (Mid(Cuenta, 9, 4) != "0000")
            {
                return Space(12) + Strings.StrConv(Descripcion, VbStrConv.ProperCase,0);
            }
            else
                if (Mid(Cuenta, 6, 3) != "000")
            {
                return Space(9) + Strings.StrConv(Descripcion, VbStrConv.Uppercase, 0);
            }
            else
                if (Mid(Cuenta, 4, 2) != "00")
            {
                return Space(6) + Strings.StrConv(Descripcion, VbStrConv.Uppercase, 0);
            }
            else
                if (Mid(Cuenta, 2, 2) != "00")
            {
                return Space(3) + Strings.StrConv(Descripcion, VbStrConv.Uppercase, 0);
            }
            else
                return Strings.StrConv(Descripcion, VbStrConv.Uppercase, 0);
        }
        /// <summary>
        /// Replaces the chart of accounts with the rows of dt. It refuses when any entries exist,
        /// ensures account 999999999999 exists, and runs a fixed series of commands. It then
        /// inserts every other row with fixed HABILI_, MONEDA_, TIPCUE_ and UNINEG_ values. A
        /// failing insert rolls all of it back.
        /// </summary>
        public void GrabarPlan(DataTable dt)
        {
            // This check runs before the transaction opens, so a refusal leaves nothing open.
            long nAsientos = EN.DB.GetNumber("ASIENTOSPORT");
            if (nAsientos > 0)
                throw new Exception("Existen " + nAsientos.ToString() + " asientos. Imposible modificar el Plan de Cuentas!!!, Contacte a su proveedor!!");
            PLANCUENTAS PLANCUENTASCls = new PLANCUENTAS(EN);
            try
            {
                EN.DB.InicioTransaccion();
                // 999999999999 is also the account PutImputaciones assigns to calculated
                // imputations, so it is created here when missing.
                PLANCUENTASCls.CUENTA_ = "999999999999";
                if (!PLANCUENTASCls.Validar())
                {
                    PLANCUENTASCls.DESCRI_ = "REDONDEO LIFO";
                    PLANCUENTASCls.HABILI_ = true;
                    PLANCUENTASCls.MONEDA_ = 1;
                    PLANCUENTASCls.TIPCUE_ = 1;
                    PLANCUENTASCls.UNINEG_ = 1;
                    if (!PLANCUENTASCls.Agregar())
                    {
                        throw new Exception("Error al Agregar cuenta de redondeo del LIFO");
                    }
                }
                EN.DB.ClearAllParameters();
                EN.DB.AddParameter(EN.DB.ParamPrefix()+"CUENTA", PLANCUENTASCls.CUENTA_);
                // The commands run in this order, all before the new accounts are inserted, with
                // CUENTA set to 999999999999.
                EN.DB.Execute("DEJACTVASSDGFZ");
                EN.DB.Execute("DELDETRETENQSTQR");
                EN.DB.Execute("DELNOCDNRQSTRT");
                EN.DB.Execute("DELNOCONAFEORIORIG");
                EN.DB.Execute("DELAFECONELYTUPORIGEN");
                EN.DB.Execute("DELDETARTICULOPORCONT");
                EN.DB.Execute("DELDETALLEMOVCONTABLEYARTI");
                EN.DB.Execute("DELAREARALLHAJHQ");
                EN.DB.Execute("DELLISTPRECPORPLA");
                EN.DB.Execute("ELOTROCAJAKJAHSDQ");
                EN.DB.Execute("DELASIENTOSPORPLA");
                EN.DB.Execute("DELPLANCTDELET");
                // Rows with code 999999999999 are skipped, because that account was set up above.
                // Descriptions coming from ImportPlan carry the indentation added by
                // FormatoLineaPlan and are passed through Trim before saving.
                foreach (DataRow Row in dt.Rows)
                {
                    if (NNString(Row["CUENTA_"]) != "999999999999")
                    {
                        PLANCUENTASCls.SetProperty(Row);
                        PLANCUENTASCls.DESCRI_ = Trim(PLANCUENTASCls.DESCRI_);
                        PLANCUENTASCls.HABILI_ = true;
                        PLANCUENTASCls.MONEDA_ = 1;
                        PLANCUENTASCls.TIPCUE_ = 1;
                        PLANCUENTASCls.UNINEG_ = 1;
                        if (!PLANCUENTASCls.Agregar())
                        {
                            throw new Exception("Error al Agregar cuenta: " + PLANCUENTASCls.CUENTA_ + ", " + PLANCUENTASCls.DESCRI_);
                        }
                    }
                }
                EN.DB.FinTransaccion();
            }
            catch (Exception)
            {
                EN.DB.RollbackTransaccion();
                throw;
            }
        }
        /// <summary>
        /// Builds a fixed list of 34 imputations, ORDEN 1 to 34, in a table named IMPUTABLES.
        /// CALCULA 1 marks the five rows (ORDEN 1, 4, 9, 11 and 25) that PutImputaciones points at
        /// 999999999999. For sixteen other rows, a named query supplies CUENTA and NOMBRE; the
        /// remaining thirteen start without an account. AFECTASALDO is a fixed flag per row.
        /// </summary>
        public DataTable GetImputaciones()
        {
            DataTable dtTmp = new DataTable();
            DataTable dtImputaciones = new DataTable
            {
                TableName = "IMPUTABLES",
                Columns = { { "ORDEN", Type.GetType("System.Int16") }, { "DESCRI", Type.GetType("System.String") }, { "CUENTA", Type.GetType("System.String") }, { "NOMBRE", Type.GetType("System.String") }, { "CALCULA", Type.GetType("System.Int16") }, { "AFECTASALDO", Type.GetType("System.Int16") } }
            };
            DataRow Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 1;
            Row["DESCRI"] = "RESULTADO del EJERCICIO en Curso";
            Row["CALCULA"] = 1;
            Row["AFECTASALDO"] = 0;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 2;
            Row["DESCRI"] = "INVENTARIO FINAL";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 0;
            // dtTmp is reused for every lookup. An account is filled in only when the row count is
            // exactly 1; otherwise CUENTA and NOMBRE stay null.
            EN.DB.Query("INVENTARIOFINAL", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 3;
            Row["DESCRI"] = "HACIENDA INICIAL";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 0;
            EN.DB.Query("HACIENDAINICIAL", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 4;
            Row["DESCRI"] = "RESERVA por RECONGELACION DE ACTIVOS";
            Row["CALCULA"] = 1;
            Row["AFECTASALDO"] = 0;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 5;
            Row["DESCRI"] = "COMPRAS";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 0;
            EN.DB.Query("COMPRAS", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 6;
            Row["DESCRI"] = "DEVOLUCIONES";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 0;
            EN.DB.Query("DEVOLUCIONES", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 7;
            Row["DESCRI"] = "DESCUENTOS";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 0;
            EN.DB.Query("DESCUENTOS", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 8;
            Row["DESCRI"] = "FLETES SOBRE COMPRAS";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 9;
            Row["DESCRI"] = "COSTOS de COMPRA";
            Row["CALCULA"] = 1;
            Row["AFECTASALDO"] = 0;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 10;
            Row["DESCRI"] = "SEGUROS SOBRE COMPRA";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 0;
            EN.DB.Query("AFECTA1RENGLON", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 11;
            Row["DESCRI"] = "DIFERENCIAS de COTIZACION";
            Row["CALCULA"] = 1;
            Row["AFECTASALDO"] = 0;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 12;
            Row["DESCRI"] = "VENTAS";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 0;
            EN.DB.Query("VENTAS", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 13;
            Row["DESCRI"] = "DEVOLUCIONES";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 0;
            EN.DB.Query("DEVPORALIS", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 14;
            Row["DESCRI"] = "QUITA";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 0;
            EN.DB.Query("QUITAPORDESENLOTR", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 15;
            Row["DESCRI"] = "FLETES";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 0;
            EN.DB.Query("FLETESORDESENLOTR", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 16;
            Row["DESCRI"] = "SEGUROS";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            EN.DB.Query("SEGUASIENTOSKAJKA", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 17;
            Row["DESCRI"] = "IVA RESPONSABLE INSCRIPTO";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            EN.DB.Query("IVARI", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 18;
            Row["DESCRI"] = "IVA CONSUMIDOR FINAL";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            EN.DB.Query("IVACF", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 19;
            Row["DESCRI"] = "IVA EXENTO";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 20;
            Row["DESCRI"] = "IVA NO RESPONSABLE";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 21;
            // This row's description comes from the Cadenas constant rather than a literal.
            Row["DESCRI"] = Cadenas.PREDESTINADOSUBCUENTA;
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 22;
            Row["DESCRI"] = "SALDOS DEUDORES";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 23;
            Row["DESCRI"] = "SALDOS ACREEDORES";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 24;
            Row["DESCRI"] = "ANTICIPOS PROVEEDORES";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 25;
            Row["DESCRI"] = "ANTICIPOS CLIENTES";
            Row["CALCULA"] = 1;
            Row["AFECTASALDO"] = 0;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 26;
            Row["DESCRI"] = "BANCOS";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 0;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 27;
            Row["DESCRI"] = "CAJAS";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 0;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 28;
            Row["DESCRI"] = "COBRANZAS";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 0;
            EN.DB.Query("APLCAP3CJXVENCIMCIEN", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 29;
            Row["DESCRI"] = "VALORES EN CARTERA";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            EN.DB.Query("VALORESENCAR", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 30;
            Row["DESCRI"] = "CHEQUES DE TERCEROS";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 31;
            Row["DESCRI"] = "VALORES A DEPOSITAR";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 32;
            Row["DESCRI"] = "VALORES DEPOSITADOS";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 0;
            EN.DB.Query("VALORESDEPOS", dtTmp);
            if (dtTmp.Rows.Count == 1)
            {
                Row["CUENTA"] = NNString(dtTmp.Rows[0]["CUENTA"]);
                Row["NOMBRE"] = NNString(dtTmp.Rows[0]["NOMBRE"]);
            }
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 33;
            Row["DESCRI"] = "AGENTES PERCEPCION ING BRUTOS";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            dtImputaciones.Rows.Add(Row);
            Row = dtImputaciones.NewRow();
            Row["ORDEN"] = 34;
            Row["DESCRI"] = "AGENTES RETENCION ING BRUTOS";
            Row["CALCULA"] = 0;
            Row["AFECTASALDO"] = 1;
            dtImputaciones.Rows.Add(Row);
            return dtImputaciones;
        }
        /// <summary>
        /// Saves each imputation's account by ORDEN. Rows with CALCULA 1 are first forced to
        /// 999999999999, which also changes the caller's table. Rows left without an account are
        /// skipped.
        /// </summary>
        public void PutImputaciones(DataTable dt)
        {
            foreach (DataRow Row in dt.Rows)
            {
                if (NNInt16(Row["CALCULA"]) == 1)
                {
                    Row["CUENTA"] = "999999999999";
                }
                if(!string.IsNullOrEmpty(NNString(Row["CUENTA"]))){
                    EN.DB.ClearAllParameters();
                    EN.DB.AddParameter(EN.DB.ParamPrefix()+"CUENTA", Row["CUENTA"]);
                    EN.DB.AddParameter(EN.DB.ParamPrefix()+"ORDEN", Row["ORDEN"]);
                    string Sentencia = "ACTPRAPORORD";
                    EN.DB.Execute(Sentencia);
                }
            }
        }
        /// <summary>
        /// Builds a filter from cadena split on +. Each word is upper-cased, has single quotes
        /// doubled, and matches DESCRI_ or CUENTA_ anywhere. The trailing " OR " (4 characters) is
        /// cut and the filter is appended to the named statement; an empty cadena runs it
        /// unfiltered. Results fill dt, which is also returned. Example: caja+banco gives DESCRI_
        /// Like '%CAJA%' OR CUENTA_ Like '%CAJA%' OR DESCRI_ Like '%BANCO%' OR CUENTA_ Like
        /// '%BANCO%'.
        /// </summary>
        public DataTable BuscadorPlan(string cadena, DataTable dt)
        {
            string Cuentas = string.Empty;
            string vBuscando = cadena;
            while (!string.IsNullOrEmpty(vBuscando))
            {
                string vPal = Ucase(ExtractValor(vBuscando, "+")).Replace("'", "''");
                int iPos = InStr(1, vBuscando, "+");
                // vBuscando moves past the first +, and a trailing + leaves it empty, which ends
                // the loop. Example: caja+ yields only CAJA.
                vBuscando = iPos > 0 ? Mid(vBuscando, iPos + 1) : string.Empty;
                Cuentas = Cuentas + "DESCRI_ Like '%" + vPal + "%' OR CUENTA_ Like '%" + vPal + "%' OR ";
            }
            string Sentencia = "EL*";
            if (!string.IsNullOrEmpty(Cuentas))
            {
                Cuentas = Left(Cuentas, Len(Cuentas) - 4);
                Sentencia = Sentencia + " WHERE " + Cuentas;
            }
            EN.DB.Query(Sentencia, dt);
            return dt;
        }
        /// <summary>
        /// Returns the text before the first sSeparator, or all of sText when there is none.
        /// Example: A+B gives A, and ABC gives ABC. BuscadorPlan advances its own string
        /// separately.
        /// </summary>
        public string ExtractValor(string sText, string sSeparator = "+")
        {
            int iPos = InStr(1, sText, sSeparator);
            string RetVal;
            if (iPos > 0)
            {
                RetVal = Mid(sText, 1, iPos - 1);
                sText = Mid(sText, iPos + 1);
            }
            else
            {
                RetVal = Mid(sText, 1);
                sText = string.Empty;
            }
            return RetVal;
        }
        /// <summary>
        /// Runs one of two named queries and always adds PTOVTA. PtoVta 0 runs COMPROBDEPO, and any
        /// other value runs COMPROBPORPTOVTADEPO for that point of sale. Example: PtoVta 3 runs
        /// COMPROBPORPTOVTADEPO with PTOVTA 3.
        /// </summary>
        public DataTable  GetCAEPendientes(int PtoVta = 0) 
        {
            DataTable dt = new DataTable();
            EN.DB.ClearAllParameters();
            EN.DB.AddParameter(EN.DB.ParamPrefix()+"PTOVTA", PtoVta);
            EN.DB.Query("COMPROB" + IIf(PtoVta != 0, "PORPTOVTA", string.Empty).ToString() + "DEPO", dt);
            return dt;
        }
    }
}
