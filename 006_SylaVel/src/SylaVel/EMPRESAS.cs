/*
 * Holds one record of a table named after Ind.EMPRESAS as typed properties and moves it to and
 * from the table's rows. The constructor runs Nueva, which builds the columns, makes NUMERO_ the
 * one-column key, blanks every string property and tags six numeric columns in ExtendedProperties.
 * SetTable then replaces all rows with a single row made from the properties. SetProperty copies a
 * given row, or the first stored row, back into them. The lengths passed to Left in SetTable
 * mirror the MaxLength values set in Nueva, so the two must change together.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    /// <summary>
    /// Each property maps to the column with the same Ind name. Strings start as String.Empty from
    /// Nueva, while the numbers, HABILI_ and FECALT_ start at their type defaults: 0, false and
    /// default(DateTime).
    /// </summary>
    public class EMPRESAS : Tabla
    {
        public Int16 NUMERO_ { get; set; }
        public String NOMBRE_ { get; set; }
        public String DENOMI_ { get; set; }
        public String DOMICI_ { get; set; }
        public String BARRIO_ { get; set; }
        public Int32 LOCALI_ { get; set; }
        public String CODPOS_ { get; set; }
        public String TELEFO_ { get; set; }
        public String FAX_ { get; set; }
        public String MAIL_ { get; set; }
        public String WWW_ { get; set; }
        public String REPRES_ { get; set; }
        public Int16 IDENTI_ { get; set; }
        public String CUIT_ { get; set; }
        public Int16 REGIVA_ { get; set; }
        public Int16 REGIBR_ { get; set; }
        public Int16 REGGAN_ { get; set; }
        public Int16 CONGAN_ { get; set; }
        public String INGBRU_ { get; set; }
        public String MUNICI_ { get; set; }
        public DateTime FECALT_ { get; set; }
        public String OBSERV_ { get; set; }
        public Boolean HABILI_ { get; set; }
        public String CAUSA_ { get; set; }

        /// <summary>
        /// Leaves exactly one row, because Rows is cleared first, so calling it twice does not
        /// duplicate the record. Every column is assigned, which matters because the columns Nueva
        /// marks as refusing DBNull would otherwise make Rows.Add throw.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow row = this.NewRow();
            row[Ind.NUMERO_.ToString()] = this.NUMERO_;
            // Left receives the same length as the column's MaxLength in Nueva: 40 here and for
            // most text columns, 10 for CODPOS_, 13 for CUIT_, 20 for INGBRU_ and MUNICI_, and 50
            // for OBSERV_ and CAUSA_. For example, a 45-character NOMBRE_ is passed to Left with
            // 40.
            row[Ind.NOMBRE_.ToString()] = FuncionesComunes.Left(this.NOMBRE_, 40);
            row[Ind.DENOMI_.ToString()] = FuncionesComunes.Left(this.DENOMI_, 40);
            row[Ind.DOMICI_.ToString()] = FuncionesComunes.Left(this.DOMICI_, 40);
            row[Ind.BARRIO_.ToString()] = FuncionesComunes.Left(this.BARRIO_, 40);
            row[Ind.LOCALI_.ToString()] = this.LOCALI_;
            row[Ind.CODPOS_.ToString()] = FuncionesComunes.Left(this.CODPOS_, 10);
            row[Ind.TELEFO_.ToString()] = FuncionesComunes.Left(this.TELEFO_, 40);
            row[Ind.FAX_.ToString()] = FuncionesComunes.Left(this.FAX_, 40);
            row[Ind.MAIL_.ToString()] = FuncionesComunes.Left(this.MAIL_, 40);
            row[Ind.WWW_.ToString()] = FuncionesComunes.Left(this.WWW_, 40);
            row[Ind.REPRES_.ToString()] = FuncionesComunes.Left(this.REPRES_, 40);
            row[Ind.IDENTI_.ToString()] = this.IDENTI_;
            row[Ind.CUIT_.ToString()] = FuncionesComunes.Left(this.CUIT_, 13);
            row[Ind.REGIVA_.ToString()] = this.REGIVA_;
            row[Ind.REGIBR_.ToString()] = this.REGIBR_;
            row[Ind.REGGAN_.ToString()] = this.REGGAN_;
            row[Ind.CONGAN_.ToString()] = this.CONGAN_;
            row[Ind.INGBRU_.ToString()] = FuncionesComunes.Left(this.INGBRU_, 20);
            row[Ind.MUNICI_.ToString()] = FuncionesComunes.Left(this.MUNICI_, 20);
            // These are value types, so a record whose properties were never set still writes
            // default(DateTime) and false rather than DBNull.
            row[Ind.FECALT_.ToString()] = this.FECALT_;
            row[Ind.OBSERV_.ToString()] = FuncionesComunes.Left(this.OBSERV_, 50);
            row[Ind.HABILI_.ToString()] = this.HABILI_;
            row[Ind.CAUSA_.ToString()] = FuncionesComunes.Left(this.CAUSA_, 50);
            this.Rows.Add(row);
        }
        /// <summary>
        /// With r null it reads Rows[0], the single row SetTable writes. On an empty table that
        /// index throws, and the catch returns quietly, leaving every property as it was. Any
        /// failure midway, such as a missing column, also stops silently: properties already
        /// assigned keep the new values and the rest keep the old ones.
        /// </summary>
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = this.Rows[0];
                // Each column is converted by the FuncionesComunes helper named for the property's
                // type (NNInt16, NNInt32, NNString, NNDateTime, NNBoolean). A change to a column's
                // type must be matched here.
                NUMERO_ = FuncionesComunes.NNInt16(r[Ind.NUMERO_.ToString()]);
                NOMBRE_ = FuncionesComunes.NNString(r[Ind.NOMBRE_.ToString()]);
                DENOMI_ = FuncionesComunes.NNString(r[Ind.DENOMI_.ToString()]);
                DOMICI_ = FuncionesComunes.NNString(r[Ind.DOMICI_.ToString()]);
                BARRIO_ = FuncionesComunes.NNString(r[Ind.BARRIO_.ToString()]);
                LOCALI_ = FuncionesComunes.NNInt32(r[Ind.LOCALI_.ToString()]);
                CODPOS_ = FuncionesComunes.NNString(r[Ind.CODPOS_.ToString()]);
                TELEFO_ = FuncionesComunes.NNString(r[Ind.TELEFO_.ToString()]);
                FAX_ = FuncionesComunes.NNString(r[Ind.FAX_.ToString()]);
                MAIL_ = FuncionesComunes.NNString(r[Ind.MAIL_.ToString()]);
                WWW_ = FuncionesComunes.NNString(r[Ind.WWW_.ToString()]);
                REPRES_ = FuncionesComunes.NNString(r[Ind.REPRES_.ToString()]);
                IDENTI_ = FuncionesComunes.NNInt16(r[Ind.IDENTI_.ToString()]);
                CUIT_ = FuncionesComunes.NNString(r[Ind.CUIT_.ToString()]);
                REGIVA_ = FuncionesComunes.NNInt16(r[Ind.REGIVA_.ToString()]);
                REGIBR_ = FuncionesComunes.NNInt16(r[Ind.REGIBR_.ToString()]);
                REGGAN_ = FuncionesComunes.NNInt16(r[Ind.REGGAN_.ToString()]);
                CONGAN_ = FuncionesComunes.NNInt16(r[Ind.CONGAN_.ToString()]);
                INGBRU_ = FuncionesComunes.NNString(r[Ind.INGBRU_.ToString()]);
                MUNICI_ = FuncionesComunes.NNString(r[Ind.MUNICI_.ToString()]);
                FECALT_ = FuncionesComunes.NNDateTime(r[Ind.FECALT_.ToString()]);
                OBSERV_ = FuncionesComunes.NNString(r[Ind.OBSERV_.ToString()]);
                HABILI_ = FuncionesComunes.NNBoolean(r[Ind.HABILI_.ToString()]);
                CAUSA_ = FuncionesComunes.NNString(r[Ind.CAUSA_.ToString()]);
            }
            catch (Exception)
            {
                return;
            }
        }

        /// <summary>
        /// The base is built with the Entorno first, and then Nueva builds the schema. Nueva adds
        /// columns by name, so running it again on the same instance would fail on duplicate column
        /// names.
        /// </summary>
        public EMPRESAS(Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        void Nueva()
        {
            this.TableName = Ind.EMPRESAS.ToString();

            // The column type comes from Type.GetType on the name of a Tip member. NUMERO_ refuses
            // DBNull and becomes the primary key at the end of Nueva.
            DataColumn column = Columns.Add(Ind.NUMERO_.ToString(), Type.GetType(Tip.Int16.ToString()));
            column.Caption = "Numero";
            column.AllowDBNull = false;

            column = Columns.Add(Ind.NOMBRE_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Nombre";
            column.MaxLength = 40;
            // String properties are set to String.Empty while their columns are built, so SetTable
            // on a fresh instance hands Left empty strings, not null.
            this.NOMBRE_ = String.Empty;
            column.AllowDBNull = false;

            column = Columns.Add(Ind.DENOMI_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Denominacion";
            column.MaxLength = 40;
            this.DENOMI_ = String.Empty;

            column = Columns.Add(Ind.DOMICI_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Domicilio";
            column.MaxLength = 40;
            this.DOMICI_ = String.Empty;

            column = Columns.Add(Ind.BARRIO_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Barrio";
            column.MaxLength = 40;
            this.BARRIO_ = String.Empty;

            column = Columns.Add(Ind.LOCALI_.ToString(), Type.GetType(Tip.Int32.ToString()));
            column.Caption = "Localidad";
            column.AllowDBNull = false;

            column = Columns.Add(Ind.CODPOS_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Cod. Posta";
            column.MaxLength = 10;
            this.CODPOS_ = String.Empty;

            column = Columns.Add(Ind.TELEFO_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Telefono";
            column.MaxLength = 40;
            this.TELEFO_ = String.Empty;

            column = Columns.Add(Ind.FAX_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Fax";
            column.MaxLength = 40;
            this.FAX_ = String.Empty;

            column = Columns.Add(Ind.MAIL_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Mail";
            column.MaxLength = 40;
            this.MAIL_ = String.Empty;

            column = Columns.Add(Ind.WWW_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Sitio";
            column.MaxLength = 40;
            this.WWW_ = String.Empty;

            column = Columns.Add(Ind.REPRES_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Representante";
            column.MaxLength = 40;
            this.REPRES_ = String.Empty;

            column = Columns.Add(Ind.IDENTI_.ToString(), Type.GetType(Tip.Int16.ToString()));
            column.Caption = "Identificacion";
            column.AllowDBNull = false;

            column = Columns.Add(Ind.CUIT_.ToString(), Type.GetType(Tip.String.ToString()));
            // CUIT_ is the only caption taken from the Ind name rather than from a literal.
            column.Caption = Ind.CUIT_.ToString();
            column.MaxLength = 13;
            this.CUIT_ = String.Empty;

            column = Columns.Add(Ind.REGIVA_.ToString(), Type.GetType(Tip.Int16.ToString()));
            column.Caption = "Regimen I.V.A.";
            column.AllowDBNull = false;

            column = Columns.Add(Ind.REGIBR_.ToString(), Type.GetType(Tip.Int16.ToString()));
            column.Caption = "Regimen I.Bruto";
            column.AllowDBNull = false;

            column = Columns.Add(Ind.REGGAN_.ToString(), Type.GetType(Tip.Int16.ToString()));
            column.Caption = "Regimen Ganancias";
            column.AllowDBNull = false;

            column = Columns.Add(Ind.CONGAN_.ToString(), Type.GetType(Tip.Int16.ToString()));
            column.Caption = "Convenio Ganancias";
            column.AllowDBNull = false;

            column = Columns.Add(Ind.INGBRU_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Ing Brutos";
            column.MaxLength = 20;
            this.INGBRU_ = String.Empty;

            column = Columns.Add(Ind.MUNICI_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Municipalidad";
            column.MaxLength = 20;
            this.MUNICI_ = String.Empty;

            // FECALT_ and HABILI_ get no AllowDBNull or MaxLength setting, so they keep the column
            // defaults and accept DBNull.
            column = Columns.Add(Ind.FECALT_.ToString(), Type.GetType(Tip.DateTime.ToString()));
            column.Caption = "Fecha Alta";

            column = Columns.Add(Ind.OBSERV_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Observaciones";
            column.MaxLength = 50;
            this.OBSERV_ = String.Empty;

            column = Columns.Add(Ind.HABILI_.ToString(), Type.GetType(Tip.Boolean.ToString()));
            column.Caption = "Habilitado";

            column = Columns.Add(Ind.CAUSA_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Causa";
            column.MaxLength = 50;
            this.CAUSA_ = String.Empty;

            // NUMERO_ alone is the key, so two rows both numbered 3 cannot be in the table
            // together.
            DataColumn[] columns = new DataColumn[1];
            columns[0] = Columns[Ind.NUMERO_.ToString()];
            PrimaryKey = columns;

            // Six columns get one ExtendedProperties entry each, keyed by the name of a different
            // Tdr member and all with the value NUMERO_. Nothing in this class reads them.
            // ExtendedProperties.Add throws on a repeated key, so each tag can be added to a given
            // column only once.
            this.Columns[Ind.CONGAN_.ToString()].ExtendedProperties.Add(Tdr.Foreign.ToString(), Ind.NUMERO_.ToString());
            this.Columns[Ind.IDENTI_.ToString()].ExtendedProperties.Add(Tdr.Parent.ToString(), Ind.NUMERO_.ToString());
            this.Columns[Ind.LOCALI_.ToString()].ExtendedProperties.Add(Tdr.Child__.ToString(), Ind.NUMERO_.ToString());
            this.Columns[Ind.REGGAN_.ToString()].ExtendedProperties.Add(Tdr.Second.ToString(), Ind.NUMERO_.ToString());
            this.Columns[Ind.REGIBR_.ToString()].ExtendedProperties.Add(Tdr.SubPar.ToString(), Ind.NUMERO_.ToString());
            this.Columns[Ind.REGIVA_.ToString()].ExtendedProperties.Add(Tdr.Brothe.ToString(), Ind.NUMERO_.ToString());
        }
    }
}
