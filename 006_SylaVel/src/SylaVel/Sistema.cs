/*
 * Defines DataTable-backed entities, each a Tabla subclass that mirrors one table as a schema plus
 * a set of typed properties. Each constructor passes the Entorno to the base class and then calls
 * its private Nueva. Nueva names the table, adds typed columns with captions, length limits and
 * null rules, declares the primary key and attaches ExtendedProperties metadata to some columns.
 * SetTable copies the properties into one fresh row and replaces any rows already held.
 * SetProperty copies a row back into the properties, using the first row when none is given. Both
 * directions rely on the per-table Campos names matching the columns that Nueva created.
 */
using System;
using BE_Logs;
using Comunes;
using System.Data;
using Newtonsoft.Json.Linq;
using System.Data.Common;
using Dapper;
using BE_Queries;
using UtilData;

namespace SylaVel
{
    //CLASE INTELLIREPORT
    public class INTELLIREPORT : Tabla
    {
        //PROPERTY
        public Int16 NUMINT_{ get; set; }
        public Int16 USUARI_{ get; set; }
        public DateTime FECALT_{ get; set; }
        public string DESCRI_{ get; set; }
        /// <summary>
        /// REPORT_ is written with an Int32.MaxValue limit, which matches the column's MaxLength.
        /// The report text therefore has no practical length bound inside the DataTable.
        /// </summary>
        public string REPORT_{ get; set; }
        
        //PROCEDIMIENTO SETTABLE
        public override void SetTable()
        {
            // Clearing first leaves the table holding only the row built below. Calling SetTable
            // twice replaces the row rather than appending a second one, and any rows loaded
            // earlier into this instance are discarded.
            Rows.Clear();
            DataRow row;
            // NewRow gives a row shaped by the columns Nueva added. The row only joins Rows at
            // Rows.Add, and that is where AllowDBNull and primary key constraints are checked.
            row = this.NewRow();
            
            row[IntelliReportCampos.NUMINT_] = NUMINT_;
            row[IntelliReportCampos.USUARI_] = USUARI_;
            row[IntelliReportCampos.FECALT_] = FECALT_;
            // The limit 40 matches DESCRI_'s MaxLength in Nueva. A DataColumn rejects an assigned
            // string longer than its MaxLength with an exception, so the two numbers must change
            // together.
            row[IntelliReportCampos.DESCRI_] = FuncionesComunes.Left(DESCRI_,40);
            row[IntelliReportCampos.REPORT_] = FuncionesComunes.Left(REPORT_, Int32.MaxValue);
            // Every column is assigned above, so the required columns NUMINT_ and USUARI_ have a
            // value when the row is added. FECALT_ receives default(DateTime) if the property was
            // never set, because a DateTime cannot be null.
            Rows.Add(row);
        }
        
        //PROPIEDADES VALUES
        public override void SetProperty(DataRow r)
        {
            // The whole read sits in a try with an empty catch. A failure, such as a missing
            // column or an unconvertible value, stops at that field. Properties assigned before it
            // keep their new values, the rest keep their previous ones, and the method returns
            // normally with no signal to the caller.
            try
            {
                // A null argument means "use the first row", such as the one SetTable added. On an
                // empty table Rows[0] throws, and the catch leaves every property unchanged.
                if (r == null)
                    r = Rows[0];
                
                // Each value goes through the FuncionesComunes NN helper that matches the property
                // type. The order of these assignments decides which properties are already
                // updated if a later one fails.
                NUMINT_ = FuncionesComunes.NNInt16(r[IntelliReportCampos.NUMINT_]);
                USUARI_ = FuncionesComunes.NNInt16(r[IntelliReportCampos.USUARI_]);
                FECALT_ = FuncionesComunes.NNDateTime(r[IntelliReportCampos.FECALT_]);
                DESCRI_ = FuncionesComunes.NNString(r[IntelliReportCampos.DESCRI_]);
                REPORT_ = FuncionesComunes.NNString(r[IntelliReportCampos.REPORT_]);
            }
            catch (Exception){}
        }

        /// <summary>
        /// The base Tabla constructor runs with the Entorno before Nueva. SetTable and SetProperty
        /// index columns by name, so they depend on Nueva having built the schema here.
        /// </summary>
        public INTELLIREPORT(Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            // The table name and every column name below come from IntelliReportCampos, so they
            // are all named from one place.
            TableName = IntelliReportCampos._Tabla;

            DataColumn col;
            // Type.GetType resolves the column type from the type name held in AppTipos. The
            // resulting DataType governs what values the row accepts, so it has to agree with the
            // Int16 property that SetTable writes.
            col = Columns.Add(IntelliReportCampos.NUMINT_, Type.GetType(AppTipos.Int16));
            col.Caption = IntelliReportCampos.NUMINT_Cap;
            // AllowDBNull false is enforced when a row is added to Rows, not when NewRow creates
            // it.
            col.AllowDBNull = false;

            col = Columns.Add(IntelliReportCampos.USUARI_, Type.GetType(AppTipos.Int16));
            col.Caption = IntelliReportCampos.USUARI_Cap;
            col.AllowDBNull = false;
            
            col = Columns.Add(IntelliReportCampos.FECALT_, Type.GetType(AppTipos.DateTime));
            // FECALT_ keeps the default AllowDBNull, so rows loaded by other means may hold DBNull
            // in this column. SetProperty reads it through NNDateTime.
            col.Caption = IntelliReportCampos.FECALT_CAP;
             
            col = Columns.Add(IntelliReportCampos.DESCRI_, Type.GetType(AppTipos.String));
            col.Caption = IntelliReportCampos.DESCRI_Cap;
            col.MaxLength = 40;
            // The string property starts from the shared AppCampos.ss value rather than being left
            // unset before the first SetTable.
            DESCRI_ = AppCampos.ss;

            col = Columns.Add(IntelliReportCampos.REPORT_, Type.GetType(AppTipos.String));
            col.Caption = IntelliReportCampos.REPORT_Cap;
            col.MaxLength = Int32.MaxValue;
            REPORT_ = AppCampos.ss;

            DataColumn[] key = new DataColumn[1];
            key[0] = Columns[IntelliReportCampos.NUMINT_];
            // Setting PrimaryKey makes NUMINT_ unique and non-null within this DataTable, and
            // adding a second row with the same NUMINT_ raises a ConstraintException. SetTable
            // keeps a single row, so the constraint matters for rows that reach the table in other
            // ways.
            PrimaryKey = key;
        }
    }
    //CLASE INTERNACIONAL
    public class INTERNACIONAL : Tabla
    {
        //PROPERTY
        public string CODIGO_{ get; set; }
        public Int16 PAIS_{ get; set; }
        public string VALOR_{ get; set; }
        
        //PROCEDIMIENTO SETTABLE
        public override void SetTable()
        {
            // This follows the same replace-not-append pattern: after the call, the table holds
            // only the row built here.
            Rows.Clear();
            DataRow row;
            row = this.NewRow();
            
            // CODIGO_ passes through Left with 100 and VALOR_ with 1024. Both limits equal the
            // MaxLength values set in Nueva, and CODIGO_ is also half of the composite key.
            row[InternacionalCampos.CODIGO_] = FuncionesComunes.Left(CODIGO_,100);
            row[InternacionalCampos.PAIS_] = PAIS_;
            row[InternacionalCampos.VALOR_] = FuncionesComunes.Left(VALOR_,1024);
            Rows.Add(row);
        }
        
        //PROPIEDADES VALUES
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                    r = Rows[0];
                
                CODIGO_ = FuncionesComunes.NNString(r[InternacionalCampos.CODIGO_]);
                // PAIS_ is read as Int16, which matches the column type declared in Nueva.
                PAIS_ = FuncionesComunes.NNInt16(r[InternacionalCampos.PAIS_]);
                VALOR_ = FuncionesComunes.NNString(r[InternacionalCampos.VALOR_]);
            }
            catch (Exception){}
        }

        public INTERNACIONAL(Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = InternacionalCampos._Tabla;

            DataColumn col;
            col = Columns.Add(InternacionalCampos.CODIGO_, Type.GetType(AppTipos.String));
            col.Caption = InternacionalCampos.CODIGO_Cap;
            col.MaxLength = 100;
            CODIGO_ = AppCampos.ss;
            // CODIGO_ may not be null. Its place in the primary key below would enforce that as
            // well.
            col.AllowDBNull = false;

            col = Columns.Add(InternacionalCampos.PAIS_, Type.GetType(AppTipos.Int16));
            col.Caption = InternacionalCampos.PAIS_Cap;
            col.AllowDBNull = false;

            col = Columns.Add(InternacionalCampos.VALOR_, Type.GetType(AppTipos.String));
            col.Caption = InternacionalCampos.VALOR_Cap;
            col.MaxLength = 1024;
            VALOR_ = AppCampos.ss;

            // The key is composite, so the same CODIGO_ may appear once per PAIS_. For example, a
            // code with PAIS_ 1 and the same code with PAIS_ 2 can coexist, but a row repeating
            // both values raises a ConstraintException.
            DataColumn[] key = new DataColumn[2];
            key[0] = Columns[InternacionalCampos.CODIGO_];
            key[1] = Columns[InternacionalCampos.PAIS_];
            PrimaryKey = key;

            // PAIS_ gets an entry under AppCampos.CompanyTableName with LocalidadesCampos.NUMERO_
            // as its value, the same pair LOCALIDADES attaches to its own PAIS_ column.
            // PropertyCollection.Add throws on a duplicate key, but Nueva runs only once per
            // instance, from the constructor.
            Columns[InternacionalCampos.PAIS_].ExtendedProperties.Add(AppCampos.CompanyTableName,LocalidadesCampos.NUMERO_);
        }
    }
    //CLASE LETRAS
    public class LETRAS : Tabla
    {
        //PROPERTY
        public Int16 EMITE_{ get; set; }
        public Int16 RECIBE_{ get; set; }
        public string LETRA_{ get; set; }
        
        //PROCEDIMIENTO SETTABLE
        public override void SetTable()
        {
            Rows.Clear();
            DataRow row;
            row = this.NewRow();
            
            row[LetrasCampos.EMITE_] = EMITE_;
            row[LetrasCampos.RECIBE_] = RECIBE_;
            // LETRA_ holds a single character: both the Left limit and the MaxLength are 1, and
            // the column rejects null.
            row[LetrasCampos.LETRA_] = FuncionesComunes.Left(LETRA_,1);
            Rows.Add(row);
        }
        
        //PROPIEDADES VALUES
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                    r = Rows[0];
                
                // EMITE_ and RECIBE_ are read first. If LETRA_ then fails to convert, both key
                // properties are already updated while LETRA_ keeps its old value.
                EMITE_ = FuncionesComunes.NNInt16(r[LetrasCampos.EMITE_]);
                RECIBE_ = FuncionesComunes.NNInt16(r[LetrasCampos.RECIBE_]);
                LETRA_ = FuncionesComunes.NNString(r[LetrasCampos.LETRA_]);
            }
            catch (Exception){}
        }

        public LETRAS(Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = LetrasCampos._Tabla;

            DataColumn col;
            col = Columns.Add(LetrasCampos.EMITE_, Type.GetType(AppTipos.Int16));
            col.Caption = LetrasCampos.EMITE_Cap;
            col.AllowDBNull = false;

            col = Columns.Add(LetrasCampos.RECIBE_, Type.GetType(AppTipos.Int16));
            col.Caption = LetrasCampos.RECIBE_Cap;
            col.AllowDBNull = false;

            col = Columns.Add(LetrasCampos.LETRA_, Type.GetType(AppTipos.String));
            col.Caption = LetrasCampos.LETRA_Cap;
            col.MaxLength = 1;
            LETRA_ = AppCampos.ss;
            col.AllowDBNull = false;

            // The composite key on EMITE_ and RECIBE_ allows one LETRA_ per ordered pair. EMITE_ 3
            // with RECIBE_ 5 and EMITE_ 5 with RECIBE_ 3 are therefore distinct rows.
            DataColumn[] key = new DataColumn[2];
            key[0] = Columns[LetrasCampos.EMITE_];
            key[1] = Columns[LetrasCampos.RECIBE_];
            PrimaryKey = key;

            // Both key columns get the ColumnasExtendidas.CuentasReferencia entry with
            // LocalidadesCampos.NUMERO_ as its value. Each column has its own ExtendedProperties
            // collection, so the two Add calls using the same key do not collide.
            Columns[LetrasCampos.EMITE_].ExtendedProperties.Add(ColumnasExtendidas.CuentasReferencia,LocalidadesCampos.NUMERO_);
            Columns[LetrasCampos.RECIBE_].ExtendedProperties.Add(ColumnasExtendidas.CuentasReferencia,LocalidadesCampos.NUMERO_);
        }
    }
    //CLASE LISTAPRECIOS
    public class LISTAPRECIOS : Tabla
    {
        //PROPERTY
        public Int16 NUMERO_{ get; set; }
        public string DESCRI_{ get; set; }
        public Int16 CATEGO_{ get; set; }
        /// <summary>
        /// FACTOR_ is decimal and DIAVEN_ is Int32, while NUMERO_ and CATEGO_ are Int16. Each is
        /// written into a column of the same type declared in Nueva.
        /// </summary>
        public decimal FACTOR_{ get; set; }
        public Int32 DIAVEN_{ get; set; }
        public bool FACSUB_{ get; set; }
        public DateTime VALDES_{ get; set; }
        public DateTime VALHAS_{ get; set; }
        public bool EXCLUS_{ get; set; }
        public bool SOLOPRE_{ get; set; }
        
        //PROCEDIMIENTO SETTABLE
        public override void SetTable()
        {
            Rows.Clear();
            DataRow row;
            row = this.NewRow();
            
            // Only DESCRI_ passes through Left, with 40. The numeric, boolean and date properties
            // are value types and are written directly.
            row[ListaPreciosCampos.NUMERO_] = NUMERO_;
            row[ListaPreciosCampos.DESCRI_] = FuncionesComunes.Left(DESCRI_,40);
            row[ListaPreciosCampos.CATEGO_] = CATEGO_;
            row[ListaPreciosCampos.FACTOR_] = FACTOR_;
            row[ListaPreciosCampos.DIAVEN_] = DIAVEN_;
            row[ListaPreciosCampos.FACSUB_] = FACSUB_;
            row[ListaPreciosCampos.VALDES_] = VALDES_;
            row[ListaPreciosCampos.VALHAS_] = VALHAS_;
            row[ListaPreciosCampos.EXCLUS_] = EXCLUS_;
            row[ListaPreciosCampos.SOLOPRE_] = SOLOPRE_;
            Rows.Add(row);
        }
        
        //PROPIEDADES VALUES
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                    r = Rows[0];
                
                NUMERO_ = FuncionesComunes.NNInt16(r[ListaPreciosCampos.NUMERO_]);
                DESCRI_ = FuncionesComunes.NNString(r[ListaPreciosCampos.DESCRI_]);
                CATEGO_ = FuncionesComunes.NNInt16(r[ListaPreciosCampos.CATEGO_]);
                // FACTOR_ and DIAVEN_ use NNDecimal and NNInt32 to match their property types. If
                // a helper and a column value do not agree, the exception ends the method inside
                // the empty catch.
                FACTOR_ = FuncionesComunes.NNDecimal(r[ListaPreciosCampos.FACTOR_]);
                DIAVEN_ = FuncionesComunes.NNInt32(r[ListaPreciosCampos.DIAVEN_]);
                // The three boolean flags are read with NNBoolean. They come after the dates and
                // numbers, so they are the last to be updated if an earlier field fails.
                FACSUB_ = FuncionesComunes.NNBoolean(r[ListaPreciosCampos.FACSUB_]);
                VALDES_ = FuncionesComunes.NNDateTime(r[ListaPreciosCampos.VALDES_]);
                VALHAS_ = FuncionesComunes.NNDateTime(r[ListaPreciosCampos.VALHAS_]);
                EXCLUS_ = FuncionesComunes.NNBoolean(r[ListaPreciosCampos.EXCLUS_]);
                SOLOPRE_ = FuncionesComunes.NNBoolean(r[ListaPreciosCampos.SOLOPRE_]);
            }
            catch (Exception){}
        }

        public LISTAPRECIOS(Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = ListaPreciosCampos._Tabla;

            DataColumn col;
            col = Columns.Add(ListaPreciosCampos.NUMERO_, Type.GetType(AppTipos.Int16));
            col.Caption = ListaPreciosCampos.NUMERO_Cap;
            col.AllowDBNull = false;

            col = Columns.Add(ListaPreciosCampos.DESCRI_, Type.GetType(AppTipos.String));
            col.Caption = ListaPreciosCampos.DESCRI_Cap;
            col.MaxLength = 40;
            DESCRI_ = AppCampos.ss;

            // CATEGO_ through SOLOPRE_ keep AllowDBNull at its default, so only NUMERO_ is
            // required. SetTable still writes all of them, giving false, zero or default(DateTime)
            // for properties that were never set.
            col = Columns.Add(ListaPreciosCampos.CATEGO_, Type.GetType(AppTipos.Int16));
            col.Caption = ListaPreciosCampos.CATEGO_Cap;

            col = Columns.Add(ListaPreciosCampos.FACTOR_, Type.GetType(AppTipos.Decimal));
            col.Caption = ListaPreciosCampos.FACTOR_Cap;

            col = Columns.Add(ListaPreciosCampos.DIAVEN_, Type.GetType(AppTipos.Int32));
            col.Caption = ListaPreciosCampos.DIAVEN_CAP;

            col = Columns.Add(ListaPreciosCampos.FACSUB_, Type.GetType(AppTipos.Boolean));
            col.Caption = ListaPreciosCampos.FACSUB_Cap;

            col = Columns.Add(ListaPreciosCampos.VALDES_, Type.GetType(AppTipos.DateTime));
            col.Caption = ListaPreciosCampos.VALDES_Cap;

            col = Columns.Add(ListaPreciosCampos.VALHAS_, Type.GetType(AppTipos.DateTime));
            col.Caption = ListaPreciosCampos.VALHAS_Cap;

            col = Columns.Add(ListaPreciosCampos.EXCLUS_, Type.GetType(AppTipos.Boolean));
            col.Caption = ListaPreciosCampos.EXCLUS_Cap;

            col = Columns.Add(ListaPreciosCampos.SOLOPRE_, Type.GetType(AppTipos.Boolean));
            col.Caption = ListaPreciosCampos.SOLOPRE_Cap;

            DataColumn[] key = new DataColumn[1];
            key[0] = Columns[ListaPreciosCampos.NUMERO_];
            // NUMERO_ alone is the key: within this table each Int16 NUMERO_ may appear once.
            PrimaryKey = key;

            // CATEGO_ gets an entry under the literal key "4050" with ListaPreciosCampos.NUMERO_
            // as its value. Unlike most entries in this document, the key is not taken from a
            // constants class.
            Columns[ListaPreciosCampos.CATEGO_].ExtendedProperties.Add("4050",ListaPreciosCampos.NUMERO_);
        }
    }
    //CLASE LOCALIDADES
    public class LOCALIDADES : Tabla
    {
        //PROPERTY
        public Int32 NUMERO_{ get; set; }
        public string NOMBRE_{ get; set; }
        public string CODPOS_{ get; set; }
        /// <summary>
        /// PROVIN_ and PAIS_ are Int16 while NUMERO_ is Int32, and each matches its column in
        /// Nueva.
        /// </summary>
        public Int16 PROVIN_{ get; set; }
        public Int16 PAIS_{ get; set; }
        
        //PROCEDIMIENTO SETTABLE
        public override void SetTable()
        {
            Rows.Clear();
            DataRow row;
            row = this.NewRow();
            
            row[LocalidadesCampos.NUMERO_] = NUMERO_;
            // NOMBRE_ and CODPOS_ are limited to 40 and 10, the MaxLength values set in Nueva.
            row[LocalidadesCampos.NOMBRE_] = FuncionesComunes.Left(NOMBRE_,40);
            row[LocalidadesCampos.CODPOS_] = FuncionesComunes.Left(CODPOS_,10);
            row[LocalidadesCampos.PROVIN_] = PROVIN_;
            row[LocalidadesCampos.PAIS_] = PAIS_;
            Rows.Add(row);
        }
        
        //PROPIEDADES VALUES
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                    r = Rows[0];
                
                // NUMERO_ uses NNInt32 here, where most other tables in this document read NUMERO_
                // as Int16.
                NUMERO_ = FuncionesComunes.NNInt32(r[LocalidadesCampos.NUMERO_]);
                NOMBRE_ = FuncionesComunes.NNString(r[LocalidadesCampos.NOMBRE_]);
                CODPOS_ = FuncionesComunes.NNString(r[LocalidadesCampos.CODPOS_]);
                PROVIN_ = FuncionesComunes.NNInt16(r[LocalidadesCampos.PROVIN_]);
                PAIS_ = FuncionesComunes.NNInt16(r[LocalidadesCampos.PAIS_]);
            }
            catch (Exception){}
        }

        public LOCALIDADES(Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = LocalidadesCampos._Tabla;

            DataColumn col;
            col = Columns.Add(LocalidadesCampos.NUMERO_, Type.GetType(AppTipos.Int32));
            col.Caption = LocalidadesCampos.NUMERO_Cap;
            col.AllowDBNull = false;

            col = Columns.Add(LocalidadesCampos.NOMBRE_, Type.GetType(AppTipos.String));
            col.Caption = LocalidadesCampos.NOMBRE_Cap;
            col.MaxLength = 40;
            NOMBRE_ = AppCampos.ss;
            // NOMBRE_ is required, whereas CODPOS_ below may be DBNull in rows loaded from
            // elsewhere.
            col.AllowDBNull = false;

            col = Columns.Add(LocalidadesCampos.CODPOS_, Type.GetType(AppTipos.String));
            col.Caption = LocalidadesCampos.CODPOS_Cap;
            col.MaxLength = 10;
            CODPOS_ = AppCampos.ss;

            col = Columns.Add(LocalidadesCampos.PROVIN_, Type.GetType(AppTipos.Int16));
            col.Caption = LocalidadesCampos.PROVIN_Cap;
            col.AllowDBNull = false;

            col = Columns.Add(LocalidadesCampos.PAIS_, Type.GetType(AppTipos.Int16));
            col.Caption = LocalidadesCampos.PAIS_Cap;
            col.AllowDBNull = false;

            DataColumn[] key = new DataColumn[1];
            key[0] = Columns[LocalidadesCampos.NUMERO_];
            // NUMERO_ is the single key column, unique among the rows of this table.
            PrimaryKey = key;

            // PAIS_ and PROVIN_ each get one metadata entry with LocalidadesCampos.NUMERO_ as its
            // value. PAIS_ uses the AppCampos.CompanyTableName key and PROVIN_ uses the literal
            // "PROVINCIAS".
            Columns[LocalidadesCampos.PAIS_].ExtendedProperties.Add(AppCampos.CompanyTableName,LocalidadesCampos.NUMERO_);
            Columns[LocalidadesCampos.PROVIN_].ExtendedProperties.Add("PROVINCIAS",LocalidadesCampos.NUMERO_);
        }
    }
    //CLASE LOCK_REQUEST
    public class LOCK_REQUEST : Tabla
    {
        //PROPERTY
        public string REQUESTID_{ get; set; }
        /// <summary>
        /// The table has two columns only: REQUESTID_, of up to 20 characters, is the key, and
        /// FECHA_ is required.
        /// </summary>
        public DateTime FECHA_{ get; set; }
        
        //PROCEDIMIENTO SETTABLE
        public override void SetTable()
        {
            Rows.Clear();
            DataRow row;
            row = this.NewRow();
            
            // The limit 20 on REQUESTID_ matches its MaxLength. FECHA_ is a DateTime property, so
            // a value is always supplied for the required column.
            row[LockRequestCampos.REQUESTID_] = FuncionesComunes.Left(REQUESTID_,20);
            row[LockRequestCampos.FECHA_] = FECHA_;
            Rows.Add(row);
        }
        
        //PROPIEDADES VALUES
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                    r = Rows[0];
                
                REQUESTID_ = FuncionesComunes.NNString(r[LockRequestCampos.REQUESTID_]);
                FECHA_ = FuncionesComunes.NNDateTime(r[LockRequestCampos.FECHA_]);
            }
            catch (Exception){}
        }

        public LOCK_REQUEST(Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = LockRequestCampos._Tabla;

            DataColumn col;
            col = Columns.Add(LockRequestCampos.REQUESTID_, Type.GetType(AppTipos.String));
            col.Caption = LockRequestCampos.REQUESTID_Cap;
            col.MaxLength = 20;
            REQUESTID_ = AppCampos.ss;
            // REQUESTID_ is the only key column, so adding two rows with the same id raises a
            // ConstraintException.
            col.AllowDBNull = false;

            col = Columns.Add(LockRequestCampos.FECHA_, Type.GetType(AppTipos.DateTime));
            col.Caption = LockRequestCampos.FECHA_CAP;
            col.AllowDBNull = false;

            DataColumn[] key = new DataColumn[1];
            key[0] = Columns[LockRequestCampos.REQUESTID_];
            PrimaryKey = key;
        }
    }
    //CLASE LOGREPARTOS
    public class LOGREPARTOS : Tabla
    {
        //PROPERTY
        public Int32 NUMERO_{ get; set; }
        public DateTime FECHA_{ get; set; }
        /// <summary>
        /// HORA_ is a TimeSpan here and is stored in a TimeSpan column, unlike LOGS, where HORA_ is
        /// text.
        /// </summary>
        public TimeSpan HORA_{ get; set; }
        public Int16 USUARI_{ get; set; }
        public string OBSERV_{ get; set; }
        public Int16 ESTADO_{ get; set; }
        public Int16 VEHICULO_{ get; set; }
        public Int16 CHOFER_{ get; set; }
        public Int32 TRANSPORTE_{ get; set; }
        
        //PROCEDIMIENTO SETTABLE
        public override void SetTable()
        {
            Rows.Clear();
            DataRow row;
            row = this.NewRow();
            
            row[LogrepartosCampos.NUMERO_] = NUMERO_;
            row[LogrepartosCampos.FECHA_] = FECHA_;
            row[LogrepartosCampos.HORA_] = HORA_;
            row[LogrepartosCampos.USUARI_] = USUARI_;
            // OBSERV_ passes through Left with 255, matching its MaxLength.
            row[LogrepartosCampos.OBSERV_] = FuncionesComunes.Left(OBSERV_,255);
            row[LogrepartosCampos.ESTADO_] = ESTADO_;
            row[LogrepartosCampos.VEHICULO_] = VEHICULO_;
            row[LogrepartosCampos.CHOFER_] = CHOFER_;
            row[LogrepartosCampos.TRANSPORTE_] = TRANSPORTE_;
            Rows.Add(row);
        }
        
        //PROPIEDADES VALUES
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                    r = Rows[0];
                
                NUMERO_ = FuncionesComunes.NNInt32(r[LogrepartosCampos.NUMERO_]);
                FECHA_ = FuncionesComunes.NNDateTime(r[LogrepartosCampos.FECHA_]);
                // The NNTimeSpan result is cast to TimeSpan. If the conversion or cast throws, the
                // catch ends the method and USUARI_ through TRANSPORTE_ keep their previous
                // values.
                HORA_ = (TimeSpan)FuncionesComunes.NNTimeSpan(r[LogrepartosCampos.HORA_]);
                USUARI_ = FuncionesComunes.NNInt16(r[LogrepartosCampos.USUARI_]);
                OBSERV_ = FuncionesComunes.NNString(r[LogrepartosCampos.OBSERV_]);
                ESTADO_ = FuncionesComunes.NNInt16(r[LogrepartosCampos.ESTADO_]);
                VEHICULO_ = FuncionesComunes.NNInt16(r[LogrepartosCampos.VEHICULO_]);
                CHOFER_ = FuncionesComunes.NNInt16(r[LogrepartosCampos.CHOFER_]);
                TRANSPORTE_ = FuncionesComunes.NNInt32(r[LogrepartosCampos.TRANSPORTE_]);
            }
            catch (Exception){}
        }

        public LOGREPARTOS(Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = LogrepartosCampos._Tabla;

            DataColumn col;
            col = Columns.Add(LogrepartosCampos.NUMERO_, Type.GetType(AppTipos.Int32));
            col.Caption = LogrepartosCampos.NUMERO_Cap;
            col.AllowDBNull = false;

            col = Columns.Add(LogrepartosCampos.FECHA_, Type.GetType(AppTipos.DateTime));
            col.Caption = LogrepartosCampos.FECHA_CAP;
            col.AllowDBNull = false;

            col = Columns.Add(LogrepartosCampos.HORA_, Type.GetType(AppTipos.TimeSpan));
            col.Caption = LogrepartosCampos.HORA_CAP;
            col.AllowDBNull = false;

            col = Columns.Add(LogrepartosCampos.USUARI_, Type.GetType(AppTipos.Int16));
            col.Caption = LogrepartosCampos.USUARI_Cap;
            col.AllowDBNull = false;

            col = Columns.Add(LogrepartosCampos.OBSERV_, Type.GetType(AppTipos.String));
            col.Caption = LogrepartosCampos.OBSERV_CAP;
            col.MaxLength = 255;
            // OBSERV_ is the only column in this table that accepts DBNull; every other column is
            // required.
            OBSERV_ = AppCampos.ss;

            col = Columns.Add(LogrepartosCampos.ESTADO_, Type.GetType(AppTipos.Int16));
            col.Caption = LogrepartosCampos.ESTADO_CAP;
            col.AllowDBNull = false;

            col = Columns.Add(LogrepartosCampos.VEHICULO_, Type.GetType(AppTipos.Int16));
            col.Caption = LogrepartosCampos.VEHICULO_CAP;
            col.AllowDBNull = false;

            col = Columns.Add(LogrepartosCampos.CHOFER_, Type.GetType(AppTipos.Int16));
            col.Caption = LogrepartosCampos.CHOFER_Cap;
            col.AllowDBNull = false;

            col = Columns.Add(LogrepartosCampos.TRANSPORTE_, Type.GetType(AppTipos.Int32));
            col.Caption = LogrepartosCampos.TRANSPORTE_Cap;
            col.AllowDBNull = false;

            DataColumn[] key = new DataColumn[1];
            key[0] = Columns[LogrepartosCampos.NUMERO_];
            PrimaryKey = key;

            // Five columns carry metadata. USUARI_ is marked UsuarioPropietario; ESTADO_,
            // VEHICULO_ and CHOFER_ use literal string keys with LogrepartosCampos.NUMERO_ as
            // value; TRANSPORTE_ uses ColumnasExtendidas.TablaPadre with
            // AppCampos.CuentasTableName as value.
            Columns[LogrepartosCampos.USUARI_].ExtendedProperties.Add(ColumnasExtendidas.UsuarioPropietario,LogrepartosCampos.NUMERO_);
            Columns[LogrepartosCampos.ESTADO_].ExtendedProperties.Add("ESTADOPEDIDOS",LogrepartosCampos.NUMERO_);
            Columns[LogrepartosCampos.VEHICULO_].ExtendedProperties.Add("VEHICULOS",LogrepartosCampos.NUMERO_);
            Columns[LogrepartosCampos.CHOFER_].ExtendedProperties.Add("EMPLEADOS",LogrepartosCampos.NUMERO_);
            Columns[LogrepartosCampos.TRANSPORTE_].ExtendedProperties.Add(ColumnasExtendidas.TablaPadre,AppCampos.CuentasTableName);
        }
    }
    //CLASE LOGS
    public class LOGS : Tabla
    {
        //PROPERTY
        public Int32 NUMERO_{ get; set; }
        public string CASOUS_{ get; set; }
        public DateTime FECHA_{ get; set; }
        /// <summary>
        /// HORA_ is stored as text of up to 16 characters, not as a TimeSpan.
        /// </summary>
        public string HORA_{ get; set; }
        public Int16 USUARI_{ get; set; }
        public Int32 PKNUME_{ get; set; }
        public string PKTEXT_{ get; set; }
        public string OBSERV_{ get; set; }
        public string WINUSE_{ get; set; }
        public string WINNET_{ get; set; }
        
        //PROCEDIMIENTO SETTABLE
        public override void SetTable()
        {
            Rows.Clear();
            DataRow row;
            row = this.NewRow();
            
            row[LogsCampos.NUMERO_] = NUMERO_;
            // The Left limits (10, 16, 20, 10000, 20, 50) follow the MaxLength values in Nueva
            // column by column, and each pair must change together.
            row[LogsCampos.CASOUS_] = FuncionesComunes.Left(CASOUS_,10);
            row[LogsCampos.FECHA_] = FECHA_;
            row[LogsCampos.HORA_] = FuncionesComunes.Left(HORA_,16);
            row[LogsCampos.USUARI_] = USUARI_;
            row[LogsCampos.PKNUME_] = PKNUME_;
            row[LogsCampos.PKTEXT_] = FuncionesComunes.Left(PKTEXT_,20);
            row[LogsCampos.OBSERV_] = FuncionesComunes.Left(OBSERV_,10000);
            row[LogsCampos.WINUSE_] = FuncionesComunes.Left(WINUSE_,20);
            row[LogsCampos.WINNET_] = FuncionesComunes.Left(WINNET_,50);
            Rows.Add(row);
        }
        
        //PROPIEDADES VALUES
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                    r = Rows[0];
                
                NUMERO_ = FuncionesComunes.NNInt32(r[LogsCampos.NUMERO_]);
                CASOUS_ = FuncionesComunes.NNString(r[LogsCampos.CASOUS_]);
                FECHA_ = FuncionesComunes.NNDateTime(r[LogsCampos.FECHA_]);
                // HORA_ is read with NNString because its column is a string column, not a time
                // type.
                HORA_ = FuncionesComunes.NNString(r[LogsCampos.HORA_]);
                USUARI_ = FuncionesComunes.NNInt16(r[LogsCampos.USUARI_]);
                PKNUME_ = FuncionesComunes.NNInt32(r[LogsCampos.PKNUME_]);
                PKTEXT_ = FuncionesComunes.NNString(r[LogsCampos.PKTEXT_]);
                OBSERV_ = FuncionesComunes.NNString(r[LogsCampos.OBSERV_]);
                WINUSE_ = FuncionesComunes.NNString(r[LogsCampos.WINUSE_]);
                WINNET_ = FuncionesComunes.NNString(r[LogsCampos.WINNET_]);
            }
            catch (Exception){}
        }

        public LOGS(Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = LogsCampos._Tabla;

            DataColumn col;
            col = Columns.Add(LogsCampos.NUMERO_, Type.GetType(AppTipos.Int32));
            col.Caption = LogsCampos.NUMERO_Cap;
            col.AllowDBNull = false;
            // NUMERO_ is tagged with ColumnasExtendidas.AutoIncremental and
            // AppTipos.Identificador, and it is also the required primary key. SetTable still
            // writes the property's value, which is 0 if it was never set.
            Columns[LogsCampos.NUMERO_].ExtendedProperties.Add(ColumnasExtendidas.AutoIncremental,AppTipos.Identificador);

            col = Columns.Add(LogsCampos.CASOUS_, Type.GetType(AppTipos.String));
            col.Caption = LogsCampos.CASOUS_CAP;
            col.MaxLength = 10;
            CASOUS_ = AppCampos.ss;
            col.AllowDBNull = false;

            col = Columns.Add(LogsCampos.FECHA_, Type.GetType(AppTipos.DateTime));
            col.Caption = LogsCampos.FECHA_CAP;
            col.AllowDBNull = false;

            col = Columns.Add(LogsCampos.HORA_, Type.GetType(AppTipos.String));
            col.Caption = LogsCampos.HORA_CAP;
            col.MaxLength = 16;
            HORA_ = AppCampos.ss;

            col = Columns.Add(LogsCampos.USUARI_, Type.GetType(AppTipos.Int16));
            col.Caption = LogsCampos.USUARI_Cap;
            col.AllowDBNull = false;

            // PKNUME_ and PKTEXT_ may be DBNull in loaded rows. SetTable, however, writes both:
            // PKNUME_ as an Int32 and PKTEXT_ through Left with 20.
            col = Columns.Add(LogsCampos.PKNUME_, Type.GetType(AppTipos.Int32));
            col.Caption = LogsCampos.PKNUME_Cap;

            col = Columns.Add(LogsCampos.PKTEXT_, Type.GetType(AppTipos.String));
            col.Caption = LogsCampos.PKTEXT_Cap;
            col.MaxLength = 20;
            PKTEXT_ = AppCampos.ss;

            col = Columns.Add(LogsCampos.OBSERV_, Type.GetType(AppTipos.String));
            col.Caption = LogsCampos.OBSERV_CAP;
            col.MaxLength = 10000;
            OBSERV_ = AppCampos.ss;

            col = Columns.Add(LogsCampos.WINUSE_, Type.GetType(AppTipos.String));
            col.Caption = LogsCampos.WINUSE_CAP;
            col.MaxLength = 20;
            WINUSE_ = AppCampos.ss;

            col = Columns.Add(LogsCampos.WINNET_, Type.GetType(AppTipos.String));
            col.Caption = LogsCampos.WINNET_CAP;
            col.MaxLength = 50;
            WINNET_ = AppCampos.ss;

            DataColumn[] key = new DataColumn[1];
            key[0] = Columns[LogsCampos.NUMERO_];
            PrimaryKey = key;

            // CASOUS_ gets the OpcionesValidas entry, whose value is InternacionalCampos.CODIGO_,
            // the name of INTERNACIONAL's code column. USUARI_ gets UsuarioPropietario with
            // LogsCampos.NUMERO_, as LOGREPARTOS does with its own NUMERO_.
            Columns[LogsCampos.CASOUS_].ExtendedProperties.Add(ColumnasExtendidas.OpcionesValidas,InternacionalCampos.CODIGO_);
            Columns[LogsCampos.USUARI_].ExtendedProperties.Add(ColumnasExtendidas.UsuarioPropietario,LogsCampos.NUMERO_);
        }
    }
    //CLASE LUGAR_CARGA
    public class LUGAR_CARGA : Tabla
    {
        //PROPERTY
        public Int16 NUMERO_{ get; set; }
        public string NOMBRE_{ get; set; }
        
        //PROCEDIMIENTO SETTABLE
        public override void SetTable()
        {
            Rows.Clear();
            DataRow row;
            row = this.NewRow();
            
            row[LugarCargaCampos.NUMERO_] = NUMERO_;
            // NOMBRE_ passes through Left with 40, matching its MaxLength in Nueva.
            row[LugarCargaCampos.NOMBRE_] = FuncionesComunes.Left(NOMBRE_,40);
            Rows.Add(row);
        }
        
        //PROPIEDADES VALUES
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                    r = Rows[0];
                
                NUMERO_ = FuncionesComunes.NNInt16(r[LugarCargaCampos.NUMERO_]);
                NOMBRE_ = FuncionesComunes.NNString(r[LugarCargaCampos.NOMBRE_]);
            }
            catch (Exception){}
        }

        public LUGAR_CARGA(Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = LugarCargaCampos._Tabla;

            DataColumn col;
            col = Columns.Add(LugarCargaCampos.NUMERO_, Type.GetType(AppTipos.Int16));
            col.Caption = LugarCargaCampos.NUMERO_Cap;
            col.AllowDBNull = false;

            col = Columns.Add(LugarCargaCampos.NOMBRE_, Type.GetType(AppTipos.String));
            col.Caption = LugarCargaCampos.NOMBRE_Cap;
            col.MaxLength = 40;
            // NOMBRE_ may be DBNull in loaded rows, while NUMERO_ is required.
            NOMBRE_ = AppCampos.ss;

            DataColumn[] key = new DataColumn[1];
            key[0] = Columns[LugarCargaCampos.NUMERO_];
            // NUMERO_ is the only key, so within this table its Int16 values, from -32768 to
            // 32767, must each appear once.
            PrimaryKey = key;
        }
    }
}
