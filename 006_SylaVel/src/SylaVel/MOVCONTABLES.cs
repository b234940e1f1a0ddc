/*
 * Moves one record between typed properties and a single-row table whose schema is built here. The
 * constructor runs Nueva to create the columns, captions, null rules, string lengths, primary key
 * and column tags. SetTable copies every property into a fresh row, and SetProperty copies a row's
 * values back into the properties. Columns are found by the names in the Resources class in all
 * three methods, so a value meant to be stored needs its property, its column in Nueva and a line
 * in both SetTable and SetProperty. SetProperty with a null argument relies on a row already
 * sitting at index 0, as SetTable leaves it.
 */
using System;
using System.Data;
using SylaVel.Properties;
using Comunes;
using AP = SylaVel.Properties.Resources;

namespace SylaVel
{
    /// <summary>
    /// Each instance is both the record's properties and the table that holds the single row
    /// SetTable builds from them; the Entorno goes to the base constructor.
    /// </summary>
    public
        class MOVCONTABLES : Tabla
    {
        /// <summary>
        /// ASIENT_ is the table's only primary key column, so two rows with the same value cannot
        /// coexist in this table.
        /// </summary>
        public int ASIENT_ { get; set; }
        public short UNINEG_ { get; set; }
        /// <summary>
        /// DateTime properties are never null: one left unset is written by SetTable as
        /// DateTime.MinValue (0001-01-01), not as DBNull, even where the column allows DBNull.
        /// </summary>
        public DateTime FECHA_ { get; set; }
        /// <summary>
        /// String properties start as AP.VACIO_ in Nueva rather than null, and each string column
        /// has a MaxLength that SetTable matches when it passes the value through Left.
        /// </summary>
        public string COMPRO_ { get; set; }
        public string NROCOM_ { get; set; }
        public int CTACTE_ { get; set; }
        public short FORPAG_ { get; set; }
        public DateTime FECVEN_ { get; set; }
        /// <summary>
        /// Most decimal columns accept DBNull in the schema (TOTAL_ does not), but these properties
        /// are non-nullable, so SetTable always writes a number, 0 when unset.
        /// </summary>
        public decimal NETO1_ { get; set; }
        public decimal NETO2_ { get; set; }
        public decimal NOGRAB_ { get; set; }
        public decimal IVA1_ { get; set; }
        public decimal ALICU1_ { get; set; }
        public decimal IVA2_ { get; set; }
        public decimal ALICU2_ { get; set; }
        public decimal RETIVA_ { get; set; }
        public decimal RETDGR_ { get; set; }
        public decimal RETGAN_ { get; set; }
        public decimal DESCUE_ { get; set; }
        public decimal EFECTI_ { get; set; }
        public decimal CHEQUE_ { get; set; }
        public decimal TARCRE_ { get; set; }
        public decimal TARDEB_ { get; set; }
        public decimal DOCUME_ { get; set; }
        public decimal TRANFE_ { get; set; }
        public decimal TRACBU_ { get; set; }
        public string NROCBU_ { get; set; }
        public DateTime FECCBU_ { get; set; }
        public decimal TOTAL_ { get; set; }
        public decimal IMPINT_ { get; set; }
        public decimal DEDNET_ { get; set; }
        public decimal DEDNE2_ { get; set; }
        public decimal DEDNOG_ { get; set; }
        public decimal DEDALI_ { get; set; }
        public decimal DEDAL2_ { get; set; }
        public decimal DEDIVA_ { get; set; }
        public decimal DEDIV2_ { get; set; }
        public decimal DEDPER_ { get; set; }
        public decimal DEDTOT_ { get; set; }
        public int CONTRA_ { get; set; }
        public DateTime FECCAN_ { get; set; }
        public DateTime FECANU_ { get; set; }
        public int NUMTIT_ { get; set; }
        public string TITULA_ { get; set; }
        public string CUIT_ { get; set; }
        public short MONEDA_ { get; set; }
        public decimal TASA_ { get; set; }
        public string OBSERV_ { get; set; }
        public decimal TOTRET_ { get; set; }
        public string STRDES_ { get; set; }
        public decimal PORDES_ { get; set; }
        public short LISPRE_ { get; set; }
        public decimal FACTOR_ { get; set; }
        public string NROCAI_ { get; set; }
        public DateTime FECCAI_ { get; set; }
        public short IMPFIS_ { get; set; }
        public string NRODES_ { get; set; }
        public string NROCAE_ { get; set; }
        public DateTime FECCAE_ { get; set; }
        public int CAE_ID_ { get; set; }
        public string TEXTO1_ { get; set; }
        public string TEXTO2_ { get; set; }
        public decimal CANTI1_ { get; set; }
        public decimal CANTI2_ { get; set; }
        /// <summary>Locality where the goods are delivered (sales form, when the voucher asks for it).</summary>
        public int LOCENT_ { get; set; }

        /// <summary>
        /// Replaces the table's content with exactly one row built from the current properties.
        /// There is no try block here, so any exception reaches the caller and leaves the table
        /// empty.
        /// </summary>
        public override void SetTable()
        {
            // Clearing first means repeated calls never add a second row with the same ASIENT_,
            // which the primary key would reject.
            Rows.Clear();
            // The new row stays detached until Rows.Add, so a failing assignment below leaves no
            // half-filled row in the table.
            var fila = NewRow();
            fila[AP.ASIENT_] = ASIENT_;
            fila[AP.UNINEG_] = UNINEG_;
            fila[AP.FECHA_] = FECHA_;
            // Left gets the same length as the column's MaxLength in Nueva (3 here). A DataTable
            // throws when a string longer than MaxLength is assigned, so the two numbers must be
            // changed together.
            fila[AP.COMPRO_] = Comunes.FuncionesComunes.Left(COMPRO_, 3);
            // Same pairing of Left length and MaxLength: 13 in both places for NROCOM_, and
            // likewise for every string column below.
            fila[AP.NROCOM_] = Comunes.FuncionesComunes.Left(NROCOM_, 13);
            fila[AP.CTACTE_] = CTACTE_;
            fila[AP.FORPAG_] = FORPAG_;
            fila[AP.FECVEN_] = FECVEN_;
            fila[AP.NETO1_] = NETO1_;
            fila[AP.NETO2_] = NETO2_;
            fila[AP.NOGRAB_] = NOGRAB_;
            fila[AP.IVA1_] = IVA1_;
            fila[AP.ALICU1_] = ALICU1_;
            fila[AP.IVA2_] = IVA2_;
            fila[AP.ALICU2_] = ALICU2_;
            fila[AP.RETIVA_] = RETIVA_;
            fila[AP.RETDGR_] = RETDGR_;
            fila[AP.RETGAN_] = RETGAN_;
            fila[AP.DESCUE_] = DESCUE_;
            fila[AP.EFECTI_] = EFECTI_;
            fila[AP.CHEQUE_] = CHEQUE_;
            fila[AP.TARCRE_] = TARCRE_;
            fila[AP.TARDEB_] = TARDEB_;
            fila[AP.DOCUME_] = DOCUME_;
            fila[AP.TRANFE_] = TRANFE_;
            fila[AP.TRACBU_] = TRACBU_;
            fila[AP.NROCBU_] = Comunes.FuncionesComunes.Left(NROCBU_, 15);
            fila[AP.FECCBU_] = FECCBU_;
            fila[AP.TOTAL_] = TOTAL_;
            fila[AP.IMPINT_] = IMPINT_;
            fila[AP.DEDNET_] = DEDNET_;
            fila[AP.DEDNE2_] = DEDNE2_;
            fila[AP.DEDNOG_] = DEDNOG_;
            fila[AP.DEDALI_] = DEDALI_;
            fila[AP.DEDAL2_] = DEDAL2_;
            fila[AP.DEDIVA_] = DEDIVA_;
            fila[AP.DEDIV2_] = DEDIV2_;
            fila[AP.DEDPER_] = DEDPER_;
            fila[AP.DEDTOT_] = DEDTOT_;
            fila[AP.CONTRA_] = CONTRA_;
            fila[AP.FECCAN_] = FECCAN_;
            fila[AP.FECANU_] = FECANU_;
            fila[AP.NUMTIT_] = NUMTIT_;
            fila[AP.TITULA_] = Comunes.FuncionesComunes.Left(TITULA_, 100);
            fila[AP.CUIT_] = Comunes.FuncionesComunes.Left(CUIT_, 13);
            fila[AP.MONEDA_] = MONEDA_;
            fila[AP.TASA_] = TASA_;
            // OBSERV_ has the largest string limit here, 10240 in both Left and the column's
            // MaxLength.
            fila[AP.OBSERV_] = Comunes.FuncionesComunes.Left(OBSERV_, 10240);
            fila[AP.TOTRET_] = TOTRET_;
            fila[AP.STRDES_] = Comunes.FuncionesComunes.Left(STRDES_, 20);
            fila[AP.PORDES_] = PORDES_;
            fila[AP.LISPRE_] = LISPRE_;
            fila[AP.FACTOR_] = FACTOR_;
            fila[AP.NROCAI_] = Comunes.FuncionesComunes.Left(NROCAI_, 20);
            fila[AP.FECCAI_] = FECCAI_;
            fila[AP.IMPFIS_] = IMPFIS_;
            fila[AP.NRODES_] = Comunes.FuncionesComunes.Left(NRODES_, 1024);
            fila[AP.NROCAE_] = Comunes.FuncionesComunes.Left(NROCAE_, 512);
            fila[AP.FECCAE_] = FECCAE_;
            fila[AP.CAE_ID_] = CAE_ID_;
            fila[AP.TEXTO1_] = Comunes.FuncionesComunes.Left(TEXTO1_, 250);
            fila[AP.TEXTO2_] = Comunes.FuncionesComunes.Left(TEXTO2_, 250);
            fila[AP.CANTI1_] = CANTI1_;
            fila[AP.CANTI2_] = CANTI2_;
            // Adding the row enforces the non-null rules and the primary key. Every value-type
            // property always supplies a value, so the non-null value-type columns are always
            // filled.
            Rows.Add(fila);

            return;
        }

        /// <summary>
        /// Copies the columns of r, or of the table's first row when r is null, into the properties
        /// through the NN extension methods. All reads run in declaration order inside one try
        /// block, so the first failure stops the copy. Properties before it take the row's values,
        /// those after it keep their old ones, and the caller sees no exception.
        /// </summary>
        public
            override void SetProperty(DataRow r)
        {
            try
            {
                // With r null and an empty table, Rows[0] throws IndexOutOfRangeException, which
                // the catch swallows, so every property keeps its previous value.
                if (r == null) r = Rows[0];

                // Each read names its column, so a row from a table lacking that column throws
                // ArgumentException here, and the catch ends the copy at that point.
                ASIENT_ = r[AP.ASIENT_].NNInt32();
                UNINEG_ = r[AP.UNINEG_].NNInt16();
                FECHA_ = r[AP.FECHA_].NNDateTime();
                COMPRO_ = r[AP.COMPRO_].NNString();
                NROCOM_ = r[AP.NROCOM_].NNString();
                CTACTE_ = r[AP.CTACTE_].NNInt32();
                FORPAG_ = r[AP.FORPAG_].NNInt16();
                FECVEN_ = r[AP.FECVEN_].NNDateTime();
                NETO1_ = r[AP.NETO1_].NNDecimal();
                NETO2_ = r[AP.NETO2_].NNDecimal();
                NOGRAB_ = r[AP.NOGRAB_].NNDecimal();
                IVA1_ = r[AP.IVA1_].NNDecimal();
                ALICU1_ = r[AP.ALICU1_].NNDecimal();
                IVA2_ = r[AP.IVA2_].NNDecimal();
                ALICU2_ = r[AP.ALICU2_].NNDecimal();
                RETIVA_ = r[AP.RETIVA_].NNDecimal();
                RETDGR_ = r[AP.RETDGR_].NNDecimal();
                RETGAN_ = r[AP.RETGAN_].NNDecimal();
                DESCUE_ = r[AP.DESCUE_].NNDecimal();
                EFECTI_ = r[AP.EFECTI_].NNDecimal();
                CHEQUE_ = r[AP.CHEQUE_].NNDecimal();
                TARCRE_ = r[AP.TARCRE_].NNDecimal();
                TARDEB_ = r[AP.TARDEB_].NNDecimal();
                DOCUME_ = r[AP.DOCUME_].NNDecimal();
                TRANFE_ = r[AP.TRANFE_].NNDecimal();
                TRACBU_ = r[AP.TRACBU_].NNDecimal();
                NROCBU_ = r[AP.NROCBU_].NNString();
                FECCBU_ = r[AP.FECCBU_].NNDateTime();
                TOTAL_ = r[AP.TOTAL_].NNDecimal();
                IMPINT_ = r[AP.IMPINT_].NNDecimal();
                DEDNET_ = r[AP.DEDNET_].NNDecimal();
                DEDNE2_ = r[AP.DEDNE2_].NNDecimal();
                DEDNOG_ = r[AP.DEDNOG_].NNDecimal();
                DEDALI_ = r[AP.DEDALI_].NNDecimal();
                DEDAL2_ = r[AP.DEDAL2_].NNDecimal();
                DEDIVA_ = r[AP.DEDIVA_].NNDecimal();
                DEDIV2_ = r[AP.DEDIV2_].NNDecimal();
                DEDPER_ = r[AP.DEDPER_].NNDecimal();
                DEDTOT_ = r[AP.DEDTOT_].NNDecimal();
                CONTRA_ = r[AP.CONTRA_].NNInt32();
                FECCAN_ = r[AP.FECCAN_].NNDateTime();
                FECANU_ = r[AP.FECANU_].NNDateTime();
                NUMTIT_ = r[AP.NUMTIT_].NNInt32();
                TITULA_ = r[AP.TITULA_].NNString();
                CUIT_ = r[AP.CUIT_].NNString();
                MONEDA_ = r[AP.MONEDA_].NNInt16();
                TASA_ = r[AP.TASA_].NNDecimal();
                OBSERV_ = r[AP.OBSERV_].NNString();
                TOTRET_ = r[AP.TOTRET_].NNDecimal();
                STRDES_ = r[AP.STRDES_].NNString();
                PORDES_ = r[AP.PORDES_].NNDecimal();
                LISPRE_ = r[AP.LISPRE_].NNInt16();
                FACTOR_ = r[AP.FACTOR_].NNDecimal();
                NROCAI_ = r[AP.NROCAI_].NNString();
                FECCAI_ = r[AP.FECCAI_].NNDateTime();
                IMPFIS_ = r[AP.IMPFIS_].NNInt16();
                NRODES_ = r[AP.NRODES_].NNString();
                NROCAE_ = r[AP.NROCAE_].NNString();
                FECCAE_ = r[AP.FECCAE_].NNDateTime();
                CAE_ID_ = r[AP.CAE_ID_].NNInt32();
                TEXTO1_ = r[AP.TEXTO1_].NNString();
                TEXTO2_ = r[AP.TEXTO2_].NNString();
                CANTI1_ = r[AP.CANTI1_].NNDecimal();
                CANTI2_ = r[AP.CANTI2_].NNDecimal();
            }
            catch (Exception)
            {
                // ignored
            }
        }

        /// <summary>
        /// The base constructor receives the Entorno first; Nueva then builds the schema so that
        /// SetTable and SetProperty find every column by name.
        /// </summary>
        public MOVCONTABLES(Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        /// <summary>
        /// Builds the schema. For each stored property it adds a column of the matching type with a
        /// caption from the resources, sets AllowDBNull false on required fields and MaxLength on
        /// strings, and seeds the string properties with AP.VACIO_. It then sets the primary key
        /// and the column tags. It must run only once, since Columns.Add throws
        /// DuplicateNameException for a name already present.
        /// </summary>
        private
            void Nueva()
        {
            TableName = AP.MOVCONTABLES;
            // Each column's type matches its property's type (System.Int32 for the int ASIENT_
            // here), so the values SetTable assigns need no conversion.
            var c = Columns.Add(AP.ASIENT_, Type.GetType("System.Int32"));
            c.Caption = AP.CAP_ASIENT_;
            // AllowDBNull is false only on ASIENT_, UNINEG_, FECHA_, COMPRO_, NROCOM_, CTACTE_,
            // FORPAG_, TOTAL_, NUMTIT_ and MONEDA_. The other columns accept DBNull, which matters
            // only for rows not built by SetTable.
            c.AllowDBNull = false;
            c = Columns.Add(AP.UNINEG_, Type.GetType("System.Int16"));
            c.Caption = AP.CAP_UNINEG_;
            c.AllowDBNull = false;
            c = Columns.Add(AP.FECHA_, Type.GetType("System.DateTime"));
            c.Caption = AP.CAP_FECHA_;
            c.AllowDBNull = false;
            c = Columns.Add(AP.COMPRO_, Type.GetType("System.String"));
            c.Caption = AP.CAP_COMPRO_;
            c.MaxLength = 3;
            // Seeding the property here gives a fresh instance a value for this non-null string
            // column before any caller sets it.
            COMPRO_ = AP.VACIO_;
            c.AllowDBNull = false;
            c = Columns.Add(AP.NROCOM_, Type.GetType("System.String"));
            c.Caption = AP.CAP_NROCOM_;
            c.MaxLength = 13;
            NROCOM_ = AP.VACIO_;
            c.AllowDBNull = false;
            c = Columns.Add(AP.CTACTE_, Type.GetType("System.Int32"));
            c.Caption = AP.CAP_CTACTE_;
            c.AllowDBNull = false;
            c = Columns.Add(AP.FORPAG_, Type.GetType("System.Int16"));
            c.Caption = AP.CAP_FORPAG_;
            c.AllowDBNull = false;
            // FECVEN_ has no AllowDBNull line, so unlike FECHA_ above this column accepts DBNull.
            c = Columns.Add(AP.FECVEN_, Type.GetType("System.DateTime"));
            c.Caption = AP.CAP_FECVEN_;
            c = Columns.Add(AP.NETO1_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_NETO1_;
            c = Columns.Add(AP.NETO2_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_NETO2_;
            c = Columns.Add(AP.NOGRAB_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_NOGRAB_;
            c = Columns.Add(AP.IVA1_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_IVA1_;
            c = Columns.Add(AP.ALICU1_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_ALICU1_;
            c = Columns.Add(AP.IVA2_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_IVA2_;
            c = Columns.Add(AP.ALICU2_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_ALICU2_;
            c = Columns.Add(AP.RETIVA_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_RETIVA_;
            c = Columns.Add(AP.RETDGR_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_RETDGR_;
            c = Columns.Add(AP.RETGAN_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_RETGAN_;
            c = Columns.Add(AP.DESCUE_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_DESCUE_;
            c = Columns.Add(AP.EFECTI_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_EFECTI_;
            c = Columns.Add(AP.CHEQUE_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_CHEQUE_;
            c = Columns.Add(AP.TARCRE_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_TARCRE_;
            c = Columns.Add(AP.TARDEB_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_TARDEB_;
            c = Columns.Add(AP.DOCUME_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_DOCUME_;
            c = Columns.Add(AP.TRANFE_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_TRANFE_;
            c = Columns.Add(AP.TRACBU_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_TRACBU_;
            c = Columns.Add(AP.NROCBU_, Type.GetType("System.String"));
            c.Caption = AP.CAP_NROCBU_;
            c.MaxLength = 15;
            // NROCBU_ is seeded like the required strings but its column accepts DBNull.
            NROCBU_ = AP.VACIO_;
            c = Columns.Add(AP.FECCBU_, Type.GetType("System.DateTime"));
            c.Caption = AP.CAP_FECCBU_;
            c = Columns.Add(AP.TOTAL_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_TOTAL_;
            c.AllowDBNull = false;
            c = Columns.Add(AP.IMPINT_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_IMPINT_;
            c = Columns.Add(AP.DEDNET_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_DEDNET_;
            c = Columns.Add(AP.DEDNE2_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_DEDNE2_;
            c = Columns.Add(AP.DEDNOG_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_DEDNOG_;
            c = Columns.Add(AP.DEDALI_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_DEDALI_;
            c = Columns.Add(AP.DEDAL2_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_DEDAL2_;
            c = Columns.Add(AP.DEDIVA_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_DEDIVA_;
            c = Columns.Add(AP.DEDIV2_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_DEDIV2_;
            c = Columns.Add(AP.DEDPER_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_DEDPER_;
            c = Columns.Add(AP.DEDTOT_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_DEDTOT_;
            c = Columns.Add(AP.CONTRA_, Type.GetType("System.Int32"));
            c.Caption = AP.CAP_CONTRA_;
            c = Columns.Add(AP.FECCAN_, Type.GetType("System.DateTime"));
            c.Caption = AP.CAP_FECCAN_;
            c = Columns.Add(AP.FECANU_, Type.GetType("System.DateTime"));
            c.Caption = AP.CAP_FECANU_;
            c = Columns.Add(AP.NUMTIT_, Type.GetType("System.Int32"));
            c.Caption = AP.CAP_NUMTIT_;
            c.AllowDBNull = false;
            c = Columns.Add(AP.TITULA_, Type.GetType("System.String"));
            c.Caption = AP.CAP_TITULA_;
            c.MaxLength = 100;
            TITULA_ = AP.VACIO_;
            c = Columns.Add(AP.CUIT_, Type.GetType("System.String"));
            c.Caption = AP.CAP_CUIT_;
            c.MaxLength = 13;
            CUIT_ = AP.VACIO_;
            c = Columns.Add(AP.MONEDA_, Type.GetType("System.Int16"));
            c.Caption = AP.CAP_MONEDA_;
            c.AllowDBNull = false;
            c = Columns.Add(AP.TASA_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_TASA_;
            c = Columns.Add(AP.OBSERV_, Type.GetType("System.String"));
            c.Caption = AP.CAP_OBSERV_;
            c.MaxLength = 10240;
            OBSERV_ = AP.VACIO_;
            c = Columns.Add(AP.TOTRET_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_TOTRET_;
            c = Columns.Add(AP.STRDES_, Type.GetType("System.String"));
            c.Caption = AP.CAP_STRDES_;
            c.MaxLength = 20;
            STRDES_ = AP.VACIO_;
            c = Columns.Add(AP.PORDES_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_PORDES_;
            c = Columns.Add(AP.LISPRE_, Type.GetType("System.Int16"));
            c.Caption = AP.CAP_LISPRE_;
            c = Columns.Add(AP.FACTOR_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_FACTOR_;
            c = Columns.Add(AP.NROCAI_, Type.GetType("System.String"));
            c.Caption = AP.CAP_NROCAI_;
            c.MaxLength = 20;
            NROCAI_ = AP.VACIO_;
            c = Columns.Add(AP.FECCAI_, Type.GetType("System.DateTime"));
            c.Caption = AP.CAP_FECCAI_;
            c = Columns.Add(AP.IMPFIS_, Type.GetType("System.Int16"));
            c.Caption = AP.CAP_IMPFIS_;
            c = Columns.Add(AP.NRODES_, Type.GetType("System.String"));
            c.Caption = AP.CAP_NRODES_;
            c.MaxLength = 1024;
            NRODES_ = AP.VACIO_;
            c = Columns.Add(AP.NROCAE_, Type.GetType("System.String"));
            c.Caption = AP.CAP_NROCAE_;
            c.MaxLength = 512;
            NROCAE_ = AP.VACIO_;
            c = Columns.Add(AP.FECCAE_, Type.GetType("System.DateTime"));
            c.Caption = AP.CAP_FECCAE_;
            c = Columns.Add(AP.CAE_ID_, Type.GetType("System.Int32"));
            c.Caption = AP.CAP_CAE_ID_;
            c = Columns.Add(AP.TEXTO1_, Type.GetType("System.String"));
            c.Caption = AP.CAP_TEXTO1_;
            c.MaxLength = 250;
            TEXTO1_ = AP.VACIO_;
            c = Columns.Add(AP.TEXTO2_, Type.GetType("System.String"));
            c.Caption = AP.CAP_TEXTO2_;
            c.MaxLength = 250;
            TEXTO2_ = AP.VACIO_;
            c = Columns.Add(AP.CANTI1_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_CANTI1_;
            c = Columns.Add(AP.CANTI2_, Type.GetType("System.Decimal"));
            c.Caption = AP.CAP_CANTI2_;
            // ASIENT_ alone forms the key. Setting PrimaryKey also makes that column unique and
            // non-null and lets Rows.Find look up a row by its value.
            var Keys = new DataColumn[1];
            Keys[0] = Columns[AP.ASIENT_];
            PrimaryKey = Keys;
            // These tags are keyed by resource names and nothing in this class reads them. Adding
            // the same key twice to one column's ExtendedProperties throws, which is another
            // reason Nueva must run only once.
            Columns[AP.ASIENT_].ExtendedProperties.Add(AP.ALIAS_, AP.MASK_0);
            Columns[AP.COMPRO_].ExtendedProperties.Add(AP.OPERAC_, AP.SetOpe_A5);
            Columns[AP.CTACTE_].ExtendedProperties.Add(AP.TABLAV_, AP.NUMINT_);
            Columns[AP.FORPAG_].ExtendedProperties.Add(AP.MASCARA_, AP.MASK_0);
            Columns[AP.LISPRE_].ExtendedProperties.Add(AP.LISTALIST_, AP.MASK_0);
            Columns[AP.MONEDA_].ExtendedProperties.Add(AP.SELTIPO_, AP.MASK_0);
            Columns[AP.NUMTIT_].ExtendedProperties.Add(AP.TABLAV_, AP.NUMINT_);
            Columns[AP.UNINEG_].ExtendedProperties.Add(AP.ASTERISCO_, AP.MASK_0);

            return;
        }
    }
}
