/*
 * Maps one account record between typed properties and a single-row table whose schema this class
 * builds for itself. The constructor runs Nueva once. Nueva adds the columns, taking each type
 * name and caption from XMLSQL, marks the required columns and the string widths, makes NUMINT_
 * the primary key and tags several columns with the name of a related column. SetTable copies the
 * properties into a fresh sole row, passing each string through Left with that column's width.
 * SetProperty goes the other way, reading a given row or, when passed null, the table's first row.
 * Both rely on the same column-name constants in clsCUENTAS.
 */
using System;
using System.Data;
using System.Data.Common;
using Comunes;
using Newtonsoft.Json;
using BE_Queries;
using SqlKata;
using SqlKata.Compilers;
using SylaVel;
using Dapper;

namespace SylaVel
{
    #region TABLA CUENTAS

    /// <summary>
    /// Holds the account values as properties and the matching columns as its own schema.
    /// Unqualified members such as Rows, Columns, XMLSQL, TICOLUMN, finicialString and the REF_
    /// keys come from Tabla or its bases.
    /// </summary>
    public class CUENTAS : Tabla
    {
        #region Declaración de variables de columna

        /// <summary>
        /// Sole primary key column, which Nueva marks not-null, and the only column tagged with
        /// TICOLUMN. CUENTAS_X_USUARIO tags its int CUENTA_ column with clsCUENTAS.NUMINT_, so
        /// links there point at this value.
        /// </summary>
        public int NUMINT_ {
            get;
            set;
        }
        /// <summary>
        /// Required short column, tagged with REF_TIPO. Like most tagged columns, its tag value is
        /// the name clsCUENTAS.NUMERO_.
        /// </summary>
        public short TIPO_{
            get;
            set;
        }
        /// <summary>
        /// Required int column. It is not the key, yet its name is the value of thirteen of the
        /// fourteen reference tags added at the end of Nueva.
        /// </summary>
        public int NUMERO_
        {
            get;
            set;
        }
        /// <summary>
        /// Required string of at most 100 characters. Nueva starts it, like every string property
        /// mapped in SetTable, at finicialString, so a new instance never writes an unassigned
        /// string.
        /// </summary>
        public string NOMBRE_ {
            get;
            set;
        }
        public string DENOMI_ {
            get;
            set;
        }
        public string DOMICI_ {
            get;
            set;
        }
        public string BARRIO_ {
            get;
            set;
        }
        /// <summary>
        /// Required int column, tagged with REF_LOCALI.
        /// </summary>
        public int LOCALI_ {
            get;
            set;
        }
        public string CODPOS_ {
            get;
            set;
        }
        public string TELEFO_ {
            get;
            set;
        }
        public string FAX_ {
            get;
            set;
        }
        public string MOVIL_ {
            get;
            set;
        }
        public string MAIL_ {
            get;
            set;
        }
        public string WWW_ {
            get;
            set;
        }
        public short ZONA_ {
            get;
            set;
        }
        public string REPRES_ {
            get;
            set;
        }
        public short ACTIVI_ {
            get;
            set;
        }
        public short IDENTI_ {
            get;
            set;
        }
        /// <summary>
        /// Column width is 13, so SetTable passes 13 to Left for this value.
        /// </summary>
        public string CUIT_ {
            get;
            set;
        }
        public short REGIVA_ {
            get;
            set;
        }
        public short REGIBR_ {
            get;
            set;
        }
        public short REGGAN_ {
            get;
            set;
        }
        public string INGBRU_ {
            get;
            set;
        }
        /// <summary>
        /// DateTime is a value type, so the property always holds a date while its column accepts
        /// DBNull. What a null cell turns into on read is decided by NNDateTime.
        /// </summary>
        public DateTime FECALT_ {
            get;
            set;
        }
        public string OBSERV_ {
            get;
            set;
        }
        public short CATEGO_ {
            get;
            set;
        }
        /// <summary>
        /// Boolean column left nullable in Nueva. A cell read from the database may therefore be
        /// DBNull, and NNBoolean decides what the property gets.
        /// </summary>
        public bool HABILI_ {
            get;
            set;
        }
        public string CAUSA_ {
            get;
            set;
        }
        public string TRANSP_ {
            get;
            set;
        }
        public int NROPRO_ {
            get;
            set;
        }
        public short CONGAN_ {
            get;
            set;
        }
        public string BANCO_ {
            get;
            set;
        }
        public string CBU_ {
            get;
            set;
        }
        public string RESPON_ {
            get;
            set;
        }
        public string PATH_ {
            get;
            set;
        }
        public DateTime FECNAC_ {
            get;
            set;
        }
        /// <summary>
        /// Decimal column left nullable. MONTO1_ and MONTO2_ are set up the same way.
        /// </summary>
        public decimal LIMCTA_ {
            get;
            set;
        }
        public decimal MONTO1_ {
            get;
            set;
        }
        public decimal MONTO2_ {
            get;
            set;
        }
        public short VENDED_ {
            get;
            set;
        }
        /// <summary>
        /// Required string of at most 12 characters. Its REF_CUENTA tag names clsCUENTAS.CUENTA_,
        /// the one tag that does not name NUMERO_. It is unrelated in type to
        /// CUENTAS_X_USUARIO.CUENTA_, which is an int.
        /// </summary>
        public string CUENTA_ {
            get;
            set;
        }
        public string NROCAI_ {
            get;
            set;
        }
        public DateTime FECCAI_ {
            get;
            set;
        }
        public int ALIIBR_ {
            get;
            set;
        }
        public string TEXTO1_ {
            get;
            set;
        }
        public string TEXTO2_ {
            get;
            set;
        }
        public int NUMER1_ {
            get;
            set;
        }
        public int NUMER2_ {
            get;
            set;
        }
        public DateTime FECHA1_ {
            get;
            set;
        }
        public DateTime FECHA2_ {
            get;
            set;
        }
        public bool BOOLE1_ {
            get;
            set;
        }
        public bool BOOLE2_ {
            get;
            set;
        }
        /// <summary>
        /// Required short column, the last not-null numeric column added before PERMISO_.
        /// </summary>
        public short MONEDA_ {
            get;
            set;
        }
        public int WOOID_ {
            get;
            set;
        }
        public short PERMISO_ {
            get;
            set;
        }
        /// <summary>
        /// String capped at 100 characters, written through Left like the other strings.
        /// </summary>
        public string PASSWD_ {
            get;
            set;
        }
        public DateTime ACTIVO_ {
            get;
            set;
        }
        public bool NOPERC_ {
            get;
            set;
        }
        /// <summary>Usual delivery locality of the account (sales form, when the voucher asks for it).</summary>
        public int LOCENT_ { get; set; }

        #endregion

        #region Nueva

        /// <summary>
        /// Rebuilds the table as exactly one row that holds the current property values. Afterwards
        /// Rows[0] is that row, which is the row SetProperty(null) reads. NewRow only gives a
        /// detached row with this schema; it joins Rows at the Add at the end.
        /// </summary>
        public override void SetTable()
        {
            // Without this, a second SetTable call with the same NUMINT_ would make Rows.Add throw
            // a ConstraintException on the primary key.
            Rows.Clear();
            DataRow dataRow = NewRow();

            // Values are written by column-name constant, so the column order in Nueva does not
            // matter here. Each of the columns Nueva adds is assigned exactly once below.
            dataRow[clsCUENTAS.NUMINT_] = NUMINT_;
            dataRow[clsCUENTAS.TIPO_] = TIPO_;
            dataRow[clsCUENTAS.NUMERO_] = NUMERO_;
            // Each string goes through Left with the same length as its column's MaxLength in
            // Nueva, here 100. Assigning a longer string to a column with MaxLength throws
            // ArgumentException, so a 120-character name must not reach the row as is. Keep the
            // two numbers in step when a width changes.
            dataRow[clsCUENTAS.NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 100);
            dataRow[clsCUENTAS.DENOMI_] = FuncionesComunes.Left(DENOMI_, 100);
            dataRow[clsCUENTAS.DOMICI_] = FuncionesComunes.Left(DOMICI_, 100);
            dataRow[clsCUENTAS.BARRIO_] = FuncionesComunes.Left(BARRIO_, 40);
            dataRow[clsCUENTAS.LOCALI_] = LOCALI_;
            dataRow[clsCUENTAS.CODPOS_] = FuncionesComunes.Left(CODPOS_, 10);
            dataRow[clsCUENTAS.TELEFO_] = FuncionesComunes.Left(TELEFO_, 40);
            dataRow[clsCUENTAS.FAX_] = FuncionesComunes.Left(FAX_, 40);
            dataRow[clsCUENTAS.MOVIL_] = FuncionesComunes.Left(MOVIL_, 40);
            dataRow[clsCUENTAS.MAIL_] = FuncionesComunes.Left(MAIL_, 250);
            dataRow[clsCUENTAS.WWW_] = FuncionesComunes.Left(WWW_, 40);
            dataRow[clsCUENTAS.ZONA_] = ZONA_;
            dataRow[clsCUENTAS.REPRES_] = FuncionesComunes.Left(REPRES_, 40);
            dataRow[clsCUENTAS.ACTIVI_] = ACTIVI_;
            dataRow[clsCUENTAS.IDENTI_] = IDENTI_;
            dataRow[clsCUENTAS.CUIT_] = FuncionesComunes.Left(CUIT_, 13);
            dataRow[clsCUENTAS.REGIVA_] = REGIVA_;
            dataRow[clsCUENTAS.REGIBR_] = REGIBR_;
            dataRow[clsCUENTAS.REGGAN_] = REGGAN_;
            dataRow[clsCUENTAS.INGBRU_] = FuncionesComunes.Left(INGBRU_, 20);
            // A date that was never assigned is written as DateTime.MinValue, not DBNull, because
            // the property cannot be null.
            dataRow[clsCUENTAS.FECALT_] = FECALT_;
            // OBSERV_ has the widest limit, 1024, matching its column.
            dataRow[clsCUENTAS.OBSERV_] = FuncionesComunes.Left(OBSERV_, 1024);
            dataRow[clsCUENTAS.CATEGO_] = CATEGO_;
            dataRow[clsCUENTAS.HABILI_] = HABILI_;
            dataRow[clsCUENTAS.CAUSA_] = FuncionesComunes.Left(CAUSA_, 50);
            dataRow[clsCUENTAS.TRANSP_] = FuncionesComunes.Left(TRANSP_, 40);
            dataRow[clsCUENTAS.NROPRO_] = NROPRO_;
            dataRow[clsCUENTAS.CONGAN_] = CONGAN_;
            dataRow[clsCUENTAS.BANCO_] = FuncionesComunes.Left(BANCO_, 40);
            dataRow[clsCUENTAS.CBU_] = FuncionesComunes.Left(CBU_, 25);
            dataRow[clsCUENTAS.RESPON_] = FuncionesComunes.Left(RESPON_, 40);
            dataRow[clsCUENTAS.PATH_] = FuncionesComunes.Left(PATH_, 200);
            dataRow[clsCUENTAS.FECNAC_] = FECNAC_;
            // Decimals are stored without rounding or scaling; the column type comes from XMLSQL's
            // type.decimal entry.
            dataRow[clsCUENTAS.LIMCTA_] = LIMCTA_;
            dataRow[clsCUENTAS.MONTO1_] = MONTO1_;
            dataRow[clsCUENTAS.MONTO2_] = MONTO2_;
            dataRow[clsCUENTAS.VENDED_] = VENDED_;
            dataRow[clsCUENTAS.CUENTA_] = FuncionesComunes.Left(CUENTA_, 12);
            dataRow[clsCUENTAS.NROCAI_] = FuncionesComunes.Left(NROCAI_, 20);
            dataRow[clsCUENTAS.FECCAI_] = FECCAI_;
            dataRow[clsCUENTAS.ALIIBR_] = ALIIBR_;
            dataRow[clsCUENTAS.TEXTO1_] = FuncionesComunes.Left(TEXTO1_, 100);
            dataRow[clsCUENTAS.TEXTO2_] = FuncionesComunes.Left(TEXTO2_, 100);
            dataRow[clsCUENTAS.NUMER1_] = NUMER1_;
            dataRow[clsCUENTAS.NUMER2_] = NUMER2_;
            dataRow[clsCUENTAS.FECHA1_] = FECHA1_;
            dataRow[clsCUENTAS.FECHA2_] = FECHA2_;
            dataRow[clsCUENTAS.BOOLE1_] = BOOLE1_;
            dataRow[clsCUENTAS.BOOLE2_] = BOOLE2_;
            dataRow[clsCUENTAS.MONEDA_] = MONEDA_;
            // WOOID_ is an int written as is; its column is one of the nullable int columns, but
            // an int property always supplies a number.
            dataRow[clsCUENTAS.WOOID_] = WOOID_;
            dataRow[clsCUENTAS.PERMISO_] = PERMISO_;
            dataRow[clsCUENTAS.PASSWD_] = FuncionesComunes.Left(PASSWD_, 100);
            dataRow[clsCUENTAS.ACTIVO_] = ACTIVO_;
            dataRow[clsCUENTAS.NOPERC_] = NOPERC_;

            // Only here does the row become part of the table, and this is where the primary key
            // is checked against existing rows.
            Rows.Add(dataRow);
        }

        /// <summary>
        /// Copies one row into the properties: r_ when given, otherwise Rows[0], the row SetTable
        /// leaves. Each cell passes through the FuncionesComunes helper that matches the property
        /// type: NNInt16 for short, NNInt32 for int, NNString, NNDecimal, NNDateTime and NNBoolean.
        /// With r_ null and no rows, Rows[0] throws IndexOutOfRangeException and the catch passes
        /// it on.
        /// </summary>
        public override void SetProperty(DataRow r_)
        {
            try
            {
                DataRow row = r_;
                if (row == null)
                    row = Rows[0];

                // Properties are assigned in column order. If a conversion fails partway, the
                // properties before it already hold the new row's values and the later ones keep
                // their old values.
                NUMINT_ = FuncionesComunes.NNInt32(row[clsCUENTAS.NUMINT_]);
                TIPO_ = FuncionesComunes.NNInt16(row[clsCUENTAS.TIPO_]);
                NUMERO_ = FuncionesComunes.NNInt32(row[clsCUENTAS.NUMERO_]);
                NOMBRE_ = FuncionesComunes.NNString(row[clsCUENTAS.NOMBRE_]);
                DENOMI_ = FuncionesComunes.NNString(row[clsCUENTAS.DENOMI_]);
                DOMICI_ = FuncionesComunes.NNString(row[clsCUENTAS.DOMICI_]);
                BARRIO_ = FuncionesComunes.NNString(row[clsCUENTAS.BARRIO_]);
                LOCALI_ = FuncionesComunes.NNInt32(row[clsCUENTAS.LOCALI_]);
                CODPOS_ = FuncionesComunes.NNString(row[clsCUENTAS.CODPOS_]);
                TELEFO_ = FuncionesComunes.NNString(row[clsCUENTAS.TELEFO_]);
                FAX_ = FuncionesComunes.NNString(row[clsCUENTAS.FAX_]);
                MOVIL_ = FuncionesComunes.NNString(row[clsCUENTAS.MOVIL_]);
                MAIL_ = FuncionesComunes.NNString(row[clsCUENTAS.MAIL_]);
                WWW_ = FuncionesComunes.NNString(row[clsCUENTAS.WWW_]);
                ZONA_ = FuncionesComunes.NNInt16(row[clsCUENTAS.ZONA_]);
                REPRES_ = FuncionesComunes.NNString(row[clsCUENTAS.REPRES_]);
                ACTIVI_ = FuncionesComunes.NNInt16(row[clsCUENTAS.ACTIVI_]);
                IDENTI_ = FuncionesComunes.NNInt16(row[clsCUENTAS.IDENTI_]);
                CUIT_ = FuncionesComunes.NNString(row[clsCUENTAS.CUIT_]);
                REGIVA_ = FuncionesComunes.NNInt16(row[clsCUENTAS.REGIVA_]);
                REGIBR_ = FuncionesComunes.NNInt16(row[clsCUENTAS.REGIBR_]);
                REGGAN_ = FuncionesComunes.NNInt16(row[clsCUENTAS.REGGAN_]);
                INGBRU_ = FuncionesComunes.NNString(row[clsCUENTAS.INGBRU_]);
                FECALT_ = FuncionesComunes.NNDateTime(row[clsCUENTAS.FECALT_]);
                OBSERV_ = FuncionesComunes.NNString(row[clsCUENTAS.OBSERV_]);
                CATEGO_ = FuncionesComunes.NNInt16(row[clsCUENTAS.CATEGO_]);
                HABILI_ = FuncionesComunes.NNBoolean(row[clsCUENTAS.HABILI_]);
                CAUSA_ = FuncionesComunes.NNString(row[clsCUENTAS.CAUSA_]);
                TRANSP_ = FuncionesComunes.NNString(row[clsCUENTAS.TRANSP_]);
                NROPRO_ = FuncionesComunes.NNInt32(row[clsCUENTAS.NROPRO_]);
                CONGAN_ = FuncionesComunes.NNInt16(row[clsCUENTAS.CONGAN_]);
                BANCO_ = FuncionesComunes.NNString(row[clsCUENTAS.BANCO_]);
                CBU_ = FuncionesComunes.NNString(row[clsCUENTAS.CBU_]);
                RESPON_ = FuncionesComunes.NNString(row[clsCUENTAS.RESPON_]);
                PATH_ = FuncionesComunes.NNString(row[clsCUENTAS.PATH_]);
                FECNAC_ = FuncionesComunes.NNDateTime(row[clsCUENTAS.FECNAC_]);
                LIMCTA_ = FuncionesComunes.NNDecimal(row[clsCUENTAS.LIMCTA_]);
                MONTO1_ = FuncionesComunes.NNDecimal(row[clsCUENTAS.MONTO1_]);
                MONTO2_ = FuncionesComunes.NNDecimal(row[clsCUENTAS.MONTO2_]);
                VENDED_ = FuncionesComunes.NNInt16(row[clsCUENTAS.VENDED_]);
                CUENTA_ = FuncionesComunes.NNString(row[clsCUENTAS.CUENTA_]);
                NROCAI_ = FuncionesComunes.NNString(row[clsCUENTAS.NROCAI_]);
                FECCAI_ = FuncionesComunes.NNDateTime(row[clsCUENTAS.FECCAI_]);
                ALIIBR_ = FuncionesComunes.NNInt32(row[clsCUENTAS.ALIIBR_]);
                TEXTO1_ = FuncionesComunes.NNString(row[clsCUENTAS.TEXTO1_]);
                TEXTO2_ = FuncionesComunes.NNString(row[clsCUENTAS.TEXTO2_]);
                NUMER1_ = FuncionesComunes.NNInt32(row[clsCUENTAS.NUMER1_]);
                NUMER2_ = FuncionesComunes.NNInt32(row[clsCUENTAS.NUMER2_]);
                FECHA1_ = FuncionesComunes.NNDateTime(row[clsCUENTAS.FECHA1_]);
                FECHA2_ = FuncionesComunes.NNDateTime(row[clsCUENTAS.FECHA2_]);
                BOOLE1_ = FuncionesComunes.NNBoolean(row[clsCUENTAS.BOOLE1_]);
                BOOLE2_ = FuncionesComunes.NNBoolean(row[clsCUENTAS.BOOLE2_]);
                MONEDA_ = FuncionesComunes.NNInt16(row[clsCUENTAS.MONEDA_]);
                WOOID_ = FuncionesComunes.NNInt32(row[clsCUENTAS.WOOID_]);
                PERMISO_ = FuncionesComunes.NNInt16(row[clsCUENTAS.PERMISO_]);
                PASSWD_ = FuncionesComunes.NNString(row[clsCUENTAS.PASSWD_]);
                ACTIVO_ = FuncionesComunes.NNDateTime(row[clsCUENTAS.ACTIVO_]);
                NOPERC_ = FuncionesComunes.NNBoolean(row[clsCUENTAS.NOPERC_]);

            }
            catch (Exception ex)
            {
                // The bare throw keeps the original stack trace, so callers see the exception as
                // it was raised.
                throw;
            }
        }
        #endregion

        #region Public Members

        /// <summary>
        /// Passes ENr to Tabla, then builds the schema. Nueva reads XMLSQL and the other inherited
        /// values at once, so they must be usable as soon as the base constructor returns. The new
        /// table has columns but no rows.
        /// </summary>
        public CUENTAS(Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }
        #endregion

        #region Private Functions

        /// <summary>
        /// Defines the schema for this instance. Each column type comes from Type.GetType on the
        /// name XMLSQL holds for keys such as type.int, and each caption from XMLSQL under the
        /// lowercase column key. Columns must exist before the primary key and the tags are set,
        /// because Columns[name] returns null for an unknown name. Running Nueva a second time
        /// would make Columns.Add throw DuplicateNameException.
        /// </summary>
        private void Nueva()
        {
            TableName = sqlCUENTAS;

            DataColumn column;
            // Type.GetType returns null for a name it cannot resolve, so every XMLSQL type entry
            // must name a type it can load.
            column = Columns.Add(clsCUENTAS.NUMINT_, System.Type.GetType(XMLSQL["type.int"]));
            column.Caption = XMLSQL["numint"];
            column.AllowDBNull = false;
            Columns[clsCUENTAS.NUMINT_].ExtendedProperties.Add(TICOLUMN, NUMERICO);

            column = Columns.Add(clsCUENTAS.TIPO_, System.Type.GetType(XMLSQL["type.short"]));
            column.Caption = XMLSQL["tipo"];
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.NUMERO_, System.Type.GetType(XMLSQL["type.int"]));
            column.Caption = XMLSQL["numero"];
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.NOMBRE_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["nombre"];
            column.MaxLength = 100;
			// This initial value is what SetTable writes for a string nobody assigned.
			NOMBRE_ = finicialString;
            // NOMBRE_ and CUENTA_ are the only string columns marked not-null; every other string
            // column accepts DBNull.
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.DENOMI_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["denomi"];
            column.MaxLength = 100;
			DENOMI_ = finicialString;

            column = Columns.Add(clsCUENTAS.DOMICI_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["domici"];
            column.MaxLength = 100;
			DOMICI_ = finicialString;

            column = Columns.Add(clsCUENTAS.BARRIO_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["barrio"];
            column.MaxLength = 40;
			BARRIO_ = finicialString;

            column = Columns.Add(clsCUENTAS.LOCALI_, System.Type.GetType(XMLSQL["type.int"]));
            column.Caption = XMLSQL["locali"];
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.CODPOS_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["codpos"];
            column.MaxLength = 10;
			CODPOS_ = finicialString;

            column = Columns.Add(clsCUENTAS.TELEFO_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["telefo"];
            column.MaxLength = 40;
			TELEFO_ = finicialString;

            column = Columns.Add(clsCUENTAS.FAX_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["fax"];
            column.MaxLength = 40;
			FAX_ = finicialString;

            column = Columns.Add(clsCUENTAS.MOVIL_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["movil"];
            column.MaxLength = 40;
			MOVIL_ = finicialString;

            column = Columns.Add(clsCUENTAS.MAIL_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["mail"];
            column.MaxLength = 250;
			MAIL_ = finicialString;

            column = Columns.Add(clsCUENTAS.WWW_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["www"];
            column.MaxLength = 40;
			WWW_ = finicialString;

            column = Columns.Add(clsCUENTAS.ZONA_, System.Type.GetType(XMLSQL["type.short"]));
            column.Caption = XMLSQL["zona"];
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.REPRES_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["repres"];
            column.MaxLength = 40;
			REPRES_ = finicialString;

            column = Columns.Add(clsCUENTAS.ACTIVI_, System.Type.GetType(XMLSQL["type.short"]));
            column.Caption = XMLSQL["activi"];
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.IDENTI_, System.Type.GetType(XMLSQL["type.short"]));
            column.Caption = XMLSQL["identi"];
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.CUIT_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["cuit"];
            column.MaxLength = 13;
			CUIT_ = finicialString;

            column = Columns.Add(clsCUENTAS.REGIVA_, System.Type.GetType(XMLSQL["type.short"]));
            column.Caption = XMLSQL["regiva"];
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.REGIBR_, System.Type.GetType(XMLSQL["type.short"]));
            column.Caption = XMLSQL["regibr"];
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.REGGAN_, System.Type.GetType(XMLSQL["type.short"]));
            column.Caption = XMLSQL["reggan"];
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.INGBRU_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["ingbru"];
            column.MaxLength = 20;
			INGBRU_ = finicialString;

            // Date, boolean and decimal columns all keep AllowDBNull at its default of true,
            // though their properties are value types.
            column = Columns.Add(clsCUENTAS.FECALT_, System.Type.GetType(XMLSQL["type.datetime"]));
            column.Caption = XMLSQL["fecalt"];

            column = Columns.Add(clsCUENTAS.OBSERV_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["observ"];
            column.MaxLength = 1024;
			OBSERV_ = finicialString;

            column = Columns.Add(clsCUENTAS.CATEGO_, System.Type.GetType(XMLSQL["type.short"]));
            column.Caption = XMLSQL["catego"];
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.HABILI_, System.Type.GetType(XMLSQL["type.boolean"]));
            column.Caption = XMLSQL["habili"];

            column = Columns.Add(clsCUENTAS.CAUSA_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["causa"];
            column.MaxLength = 50;
			CAUSA_ = finicialString;

            column = Columns.Add(clsCUENTAS.TRANSP_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["transp"];
            column.MaxLength = 40;
			TRANSP_ = finicialString;

            // Unlike NUMERO_ and LOCALI_, the int columns NROPRO_, ALIIBR_, NUMER1_, NUMER2_ and
            // WOOID_ accept DBNull.
            column = Columns.Add(clsCUENTAS.NROPRO_, System.Type.GetType(XMLSQL["type.int"]));
            column.Caption = XMLSQL["nropro"];

            column = Columns.Add(clsCUENTAS.CONGAN_, System.Type.GetType(XMLSQL["type.short"]));
            column.Caption = XMLSQL["congan"];
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.BANCO_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["banco"];
            column.MaxLength = 40;
			BANCO_ = finicialString;

            column = Columns.Add(clsCUENTAS.CBU_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["cbu"];
            column.MaxLength = 25;
			CBU_ = finicialString;

            column = Columns.Add(clsCUENTAS.RESPON_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["respon"];
            column.MaxLength = 40;
			RESPON_ = finicialString;

            column = Columns.Add(clsCUENTAS.PATH_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["path"];
            column.MaxLength = 200;
			PATH_ = finicialString;

            column = Columns.Add(clsCUENTAS.FECNAC_, System.Type.GetType(XMLSQL["type.datetime"]));
            column.Caption = XMLSQL["fecnac"];

            column = Columns.Add(clsCUENTAS.LIMCTA_, System.Type.GetType(XMLSQL["type.decimal"]));
            column.Caption = XMLSQL["limcta"];

            column = Columns.Add(clsCUENTAS.MONTO1_, System.Type.GetType(XMLSQL["type.decimal"]));
            column.Caption = XMLSQL["monto1"];

            column = Columns.Add(clsCUENTAS.MONTO2_, System.Type.GetType(XMLSQL["type.decimal"]));
            column.Caption = XMLSQL["monto2"];

            column = Columns.Add(clsCUENTAS.VENDED_, System.Type.GetType(XMLSQL["type.short"]));
            column.Caption = XMLSQL["vended"];
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.CUENTA_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["cuenta"];
            column.MaxLength = 12;
			CUENTA_ = finicialString;
            // Marked required after the value is set, so the order of these two lines has no
            // effect on each other.
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.NROCAI_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["nrocai"];
            column.MaxLength = 20;
			NROCAI_ = finicialString;

            column = Columns.Add(clsCUENTAS.FECCAI_, System.Type.GetType(XMLSQL["type.datetime"]));
            column.Caption = XMLSQL["feccai"];

            column = Columns.Add(clsCUENTAS.ALIIBR_, System.Type.GetType(XMLSQL["type.int"]));
            column.Caption = XMLSQL["aliibr"];

            column = Columns.Add(clsCUENTAS.TEXTO1_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["texto1"];
            column.MaxLength = 100;
			TEXTO1_ = finicialString;

            column = Columns.Add(clsCUENTAS.TEXTO2_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["texto2"];
            column.MaxLength = 100;
			TEXTO2_ = finicialString;

            column = Columns.Add(clsCUENTAS.NUMER1_, System.Type.GetType(XMLSQL["type.int"]));
            column.Caption = XMLSQL["numer1"];

            column = Columns.Add(clsCUENTAS.NUMER2_, System.Type.GetType(XMLSQL["type.int"]));
            column.Caption = XMLSQL["numer2"];

            column = Columns.Add(clsCUENTAS.FECHA1_, System.Type.GetType(XMLSQL["type.datetime"]));
            column.Caption = XMLSQL["fecha1"];

            column = Columns.Add(clsCUENTAS.FECHA2_, System.Type.GetType(XMLSQL["type.datetime"]));
            column.Caption = XMLSQL["fecha2"];

            column = Columns.Add(clsCUENTAS.BOOLE1_, System.Type.GetType(XMLSQL["type.boolean"]));
            column.Caption = XMLSQL["boole1"];

            column = Columns.Add(clsCUENTAS.BOOLE2_, System.Type.GetType(XMLSQL["type.boolean"]));
            column.Caption = XMLSQL["boole2"];

            column = Columns.Add(clsCUENTAS.MONEDA_, System.Type.GetType(XMLSQL["type.short"]));
            column.Caption = XMLSQL["moneda"];
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.WOOID_, System.Type.GetType(XMLSQL["type.int"]));
            column.Caption = XMLSQL["wooid"];

            column = Columns.Add(clsCUENTAS.PERMISO_, System.Type.GetType(XMLSQL["type.short"]));
            column.Caption = XMLSQL["permiso"];
            column.AllowDBNull = false;

            column = Columns.Add(clsCUENTAS.PASSWD_, System.Type.GetType(XMLSQL["type.string"]));
            column.Caption = XMLSQL["passwd"];
            column.MaxLength = 100;
			PASSWD_ = finicialString;

            column = Columns.Add(clsCUENTAS.ACTIVO_, System.Type.GetType(XMLSQL["type.datetime"]));
            column.Caption = XMLSQL["activo"];

            column = Columns.Add(clsCUENTAS.NOPERC_, System.Type.GetType(XMLSQL["type.boolean"]));
            column.Caption = XMLSQL["noperc"];

            // The key is set only after every column exists. Setting PrimaryKey also makes NUMINT_
            // unique and not-null, which is why SetTable clears the rows before adding one.
            DataColumn[] PrimaryKeyColumns = new DataColumn[1];
            PrimaryKeyColumns[0] = Columns[clsCUENTAS.NUMINT_];
            PrimaryKey = PrimaryKeyColumns;

            // Each tag stores, under a REF_ key, the name of a CUENTAS column as a string:
            // thirteen name NUMERO_, and only CUENTA_'s tag names CUENTA_. ExtendedProperties.Add
            // throws ArgumentException if the same key is added twice to one column.
            Columns[clsCUENTAS.ACTIVI_].ExtendedProperties.Add(REF_ACTIVI, clsCUENTAS.NUMERO_);
            Columns[clsCUENTAS.ALIIBR_].ExtendedProperties.Add(REF_ALIIBR, clsCUENTAS.NUMERO_);
            Columns[clsCUENTAS.CATEGO_].ExtendedProperties.Add(REF_CATEGO, clsCUENTAS.NUMERO_);
            Columns[clsCUENTAS.CONGAN_].ExtendedProperties.Add(REF_CONGAN, clsCUENTAS.NUMERO_);
            Columns[clsCUENTAS.CUENTA_].ExtendedProperties.Add(REF_CUENTA, clsCUENTAS.CUENTA_);
            Columns[clsCUENTAS.IDENTI_].ExtendedProperties.Add(REF_IDENTI, clsCUENTAS.NUMERO_);
            Columns[clsCUENTAS.LOCALI_].ExtendedProperties.Add(REF_LOCALI, clsCUENTAS.NUMERO_);
            // PERMISO_ is tagged with the REF_USUARI key, the same key CUENTAS_X_USUARIO puts on
            // its USUARI_ column, and both tags name NUMERO_.
            Columns[clsCUENTAS.PERMISO_].ExtendedProperties.Add(REF_USUARI, clsCUENTAS.NUMERO_);
            Columns[clsCUENTAS.REGGAN_].ExtendedProperties.Add(REF_REGGAN, clsCUENTAS.NUMERO_);
            Columns[clsCUENTAS.REGIBR_].ExtendedProperties.Add(REF_REGIBR, clsCUENTAS.NUMERO_);
            Columns[clsCUENTAS.REGIVA_].ExtendedProperties.Add(REF_REGIVA, clsCUENTAS.NUMERO_);
            Columns[clsCUENTAS.TIPO_].ExtendedProperties.Add(REF_TIPO, clsCUENTAS.NUMERO_);
            Columns[clsCUENTAS.VENDED_].ExtendedProperties.Add(REF_VENDED, clsCUENTAS.NUMERO_);
            Columns[clsCUENTAS.ZONA_].ExtendedProperties.Add(REF_ZONA, clsCUENTAS.NUMERO_);

        }

        #endregion
    }
    #endregion

}
