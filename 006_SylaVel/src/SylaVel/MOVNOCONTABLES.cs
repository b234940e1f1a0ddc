/*
 * Moves a wide record between public properties and one row of the inherited table; the record
 * holds int and short codes, DateTime fields, decimal values, length-limited texts and a TimeSpan.
 * The constructor calls Nueva to define the columns, captions, length limits, the NUMINT_ key and
 * column metadata. SetTable turns the properties into the only row, and SetProperty reads a row
 * back into the properties. All three use the names in MOVNOCONTABLESColumn, so a field added to
 * one must also be added to the other two and to that name list.
 */
using System;
using System.Data;
using Comunes;


namespace SylaVel
{
    /// <summary>
    /// Property names match the MOVNOCONTABLESColumn constants they are copied to and from. The
    /// type of each property decides which FuncionesComunes NN conversion SetProperty applies to
    /// it.
    /// </summary>
    public class MOVNOCONTABLES : Tabla
    {
        /// <summary>
        /// Nueva marks this column with cAUTOINCREMENTAL, but that is only metadata: SetTable
        /// writes whatever number the property holds, which is zero for an object never filled.
        /// </summary>
        public int NUMINT_ { get; set; }
        public string COMPRO_ { get; set; }
        public string NROCOM_ { get; set; }
        /// <summary>
        /// FECHA_, FECVEN_, FECANU_ and FECING_ are non-nullable DateTime, so SetTable always
        /// writes a value, DateTime.MinValue when a property was never set. DBNull reaches these
        /// columns only through rows filled elsewhere.
        /// </summary>
        public DateTime FECHA_ { get; set; }
        public DateTime FECVEN_ { get; set; }
        public int CTACTE_ { get; set; }
        public string ATENCI_ { get; set; }
        public short MONEDA_ { get; set; }
        public decimal TASA_ { get; set; }
        public short UNINEG_ { get; set; }
        public string OBSERV_ { get; set; }
        public decimal ALICU1_ { get; set; }
        public decimal ALICU2_ { get; set; }
        public decimal NETO1_ { get; set; }
        public decimal NETO2_ { get; set; }
        public decimal NOGRAB_ { get; set; }
        public decimal IVA1_ { get; set; }
        public decimal IVA2_ { get; set; }
        /// <summary>
        /// No field in this class is computed from another. TOTAL_, NETO1_, NETO2_, IVA1_, IVA2_
        /// and NOGRAB_ are stored exactly as the caller sets them.
        /// </summary>
        public decimal TOTAL_ { get; set; }
        public decimal DESCUE_ { get; set; }
        public string STRDES_ { get; set; }
        public decimal PORDES_ { get; set; }
        public short FORPAG_ { get; set; }
        public short LISPRE_ { get; set; }
        public decimal FACTOR_ { get; set; }
        public short VENDED_ { get; set; }
        public short RESPON_ { get; set; }
        public short DEPOSI_ { get; set; }
        public int NUMORI_ { get; set; }
        public short DEPORI_ { get; set; }
        public DateTime FECANU_ { get; set; }
        public short ESTADO_ { get; set; }
        public string NRODES_ { get; set; }
        public decimal IMPINT_ { get; set; }
        public string TEXTO1_ { get; set; }
        public string TEXTO2_ { get; set; }
        public decimal CANTI1_ { get; set; }
        public decimal CANTI2_ { get; set; }
        /// <summary>
        /// The only TimeSpan field. Its column type comes from cTIMESPAN in Nueva, and SetProperty
        /// reads it back with NNTimeSpan.
        /// </summary>
        public TimeSpan HORA_ { get; set; }
        public DateTime FECING_ { get; set; }
        public string TITULA_ { get; set; }



        /// <summary>
        /// Clearing first means the table ends with exactly this one row, whatever it held before.
        /// Columns are written in the order Nueva declares them; the indexer does not need that
        /// order, but it keeps the three lists easy to compare.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[SylaVel.MOVNOCONTABLESColumn.NUMINT_] = NUMINT_;
            // Each text goes through FuncionesComunes.Left with the same number Nueva uses as that
            // column's MaxLength: 3 here, then 13, 1024, 10240, 20, 40, 250, 250 and 100 further
            // down. A string longer than MaxLength makes the DataRow assignment throw, so each
            // number must change together with its partner in Nueva.
            r[SylaVel.MOVNOCONTABLESColumn.COMPRO_] = FuncionesComunes.Left( COMPRO_, 3 );
            r[SylaVel.MOVNOCONTABLESColumn.NROCOM_] = FuncionesComunes.Left( NROCOM_, 13 );
            r[SylaVel.MOVNOCONTABLESColumn.FECHA_] = FECHA_;
            r[SylaVel.MOVNOCONTABLESColumn.FECVEN_] = FECVEN_;
            r[SylaVel.MOVNOCONTABLESColumn.CTACTE_] = CTACTE_;
            r[SylaVel.MOVNOCONTABLESColumn.ATENCI_] = FuncionesComunes.Left( ATENCI_, 1024 );
            r[SylaVel.MOVNOCONTABLESColumn.MONEDA_] = MONEDA_;
            r[SylaVel.MOVNOCONTABLESColumn.TASA_] = TASA_;
            r[SylaVel.MOVNOCONTABLESColumn.UNINEG_] = UNINEG_;
            r[SylaVel.MOVNOCONTABLESColumn.OBSERV_] = FuncionesComunes.Left( OBSERV_, 10240 );
            r[SylaVel.MOVNOCONTABLESColumn.ALICU1_] = ALICU1_;
            r[SylaVel.MOVNOCONTABLESColumn.ALICU2_] = ALICU2_;
            r[SylaVel.MOVNOCONTABLESColumn.NETO1_] = NETO1_;
            r[SylaVel.MOVNOCONTABLESColumn.NETO2_] = NETO2_;
            r[SylaVel.MOVNOCONTABLESColumn.NOGRAB_] = NOGRAB_;
            r[SylaVel.MOVNOCONTABLESColumn.IVA1_] = IVA1_;
            r[SylaVel.MOVNOCONTABLESColumn.IVA2_] = IVA2_;
            r[SylaVel.MOVNOCONTABLESColumn.TOTAL_] = TOTAL_;
            r[SylaVel.MOVNOCONTABLESColumn.DESCUE_] = DESCUE_;
            r[SylaVel.MOVNOCONTABLESColumn.STRDES_] = FuncionesComunes.Left( STRDES_, 20 );
            r[SylaVel.MOVNOCONTABLESColumn.PORDES_] = PORDES_;
            r[SylaVel.MOVNOCONTABLESColumn.FORPAG_] = FORPAG_;
            r[SylaVel.MOVNOCONTABLESColumn.LISPRE_] = LISPRE_;
            r[SylaVel.MOVNOCONTABLESColumn.FACTOR_] = FACTOR_;
            r[SylaVel.MOVNOCONTABLESColumn.VENDED_] = VENDED_;
            r[SylaVel.MOVNOCONTABLESColumn.RESPON_] = RESPON_;
            r[SylaVel.MOVNOCONTABLESColumn.DEPOSI_] = DEPOSI_;
            r[SylaVel.MOVNOCONTABLESColumn.NUMORI_] = NUMORI_;
            r[SylaVel.MOVNOCONTABLESColumn.DEPORI_] = DEPORI_;
            r[SylaVel.MOVNOCONTABLESColumn.FECANU_] = FECANU_;
            r[SylaVel.MOVNOCONTABLESColumn.ESTADO_] = ESTADO_;
            r[SylaVel.MOVNOCONTABLESColumn.NRODES_] = FuncionesComunes.Left( NRODES_, 40 );
            r[SylaVel.MOVNOCONTABLESColumn.IMPINT_] = IMPINT_;
            r[SylaVel.MOVNOCONTABLESColumn.TEXTO1_] = FuncionesComunes.Left( TEXTO1_, 250 );
            r[SylaVel.MOVNOCONTABLESColumn.TEXTO2_] = FuncionesComunes.Left( TEXTO2_, 250 );
            r[SylaVel.MOVNOCONTABLESColumn.CANTI1_] = CANTI1_;
            r[SylaVel.MOVNOCONTABLESColumn.CANTI2_] = CANTI2_;
            r[SylaVel.MOVNOCONTABLESColumn.HORA_] = HORA_;
            r[SylaVel.MOVNOCONTABLESColumn.FECING_] = FECING_;
            r[SylaVel.MOVNOCONTABLESColumn.TITULA_] = FuncionesComunes.Left( TITULA_, 100 );
            // Rows.Add applies the constraints from Nueva, including the NUMINT_ key. Because the
            // table was just cleared, no duplicate key can arise here.
            Rows.Add(r);
        }

        /// <summary>
        /// Copies a row into the properties using the FuncionesComunes NN conversion that matches
        /// each property's type. Passing null reads the table's first row, which is how the row
        /// written by SetTable, or one loaded into the table, is read back.
        /// </summary>
        public override void SetProperty(DataRow r)
        {
            try
            {
                // On an empty table Rows[0] throws IndexOutOfRangeException, the empty catch
                // swallows it, and no property changes. A failure at a later column stops the copy
                // there, so fields before it hold the new row's values and fields after it keep
                // their older ones.
                if (r == null) r = Rows[0];
                NUMINT_ = FuncionesComunes.NNInt32(r[SylaVel.MOVNOCONTABLESColumn.NUMINT_]);
                COMPRO_ = FuncionesComunes.NNString(r[SylaVel.MOVNOCONTABLESColumn.COMPRO_]);
                NROCOM_ = FuncionesComunes.NNString(r[SylaVel.MOVNOCONTABLESColumn.NROCOM_]);
                FECHA_ = FuncionesComunes.NNDateTime(r[SylaVel.MOVNOCONTABLESColumn.FECHA_]);
                FECVEN_ = FuncionesComunes.NNDateTime(r[SylaVel.MOVNOCONTABLESColumn.FECVEN_]);
                CTACTE_ = FuncionesComunes.NNInt32(r[SylaVel.MOVNOCONTABLESColumn.CTACTE_]);
                ATENCI_ = FuncionesComunes.NNString(r[SylaVel.MOVNOCONTABLESColumn.ATENCI_]);
                MONEDA_ = FuncionesComunes.NNInt16(r[SylaVel.MOVNOCONTABLESColumn.MONEDA_]);
                TASA_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.TASA_]);
                UNINEG_ = FuncionesComunes.NNInt16(r[SylaVel.MOVNOCONTABLESColumn.UNINEG_]);
                OBSERV_ = FuncionesComunes.NNString(r[SylaVel.MOVNOCONTABLESColumn.OBSERV_]);
                ALICU1_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.ALICU1_]);
                ALICU2_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.ALICU2_]);
                NETO1_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.NETO1_]);
                NETO2_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.NETO2_]);
                NOGRAB_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.NOGRAB_]);
                IVA1_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.IVA1_]);
                IVA2_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.IVA2_]);
                TOTAL_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.TOTAL_]);
                DESCUE_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.DESCUE_]);
                STRDES_ = FuncionesComunes.NNString(r[SylaVel.MOVNOCONTABLESColumn.STRDES_]);
                PORDES_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.PORDES_]);
                FORPAG_ = FuncionesComunes.NNInt16(r[SylaVel.MOVNOCONTABLESColumn.FORPAG_]);
                LISPRE_ = FuncionesComunes.NNInt16(r[SylaVel.MOVNOCONTABLESColumn.LISPRE_]);
                FACTOR_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.FACTOR_]);
                VENDED_ = FuncionesComunes.NNInt16(r[SylaVel.MOVNOCONTABLESColumn.VENDED_]);
                RESPON_ = FuncionesComunes.NNInt16(r[SylaVel.MOVNOCONTABLESColumn.RESPON_]);
                DEPOSI_ = FuncionesComunes.NNInt16(r[SylaVel.MOVNOCONTABLESColumn.DEPOSI_]);
                NUMORI_ = FuncionesComunes.NNInt32(r[SylaVel.MOVNOCONTABLESColumn.NUMORI_]);
                DEPORI_ = FuncionesComunes.NNInt16(r[SylaVel.MOVNOCONTABLESColumn.DEPORI_]);
                FECANU_ = FuncionesComunes.NNDateTime(r[SylaVel.MOVNOCONTABLESColumn.FECANU_]);
                ESTADO_ = FuncionesComunes.NNInt16(r[SylaVel.MOVNOCONTABLESColumn.ESTADO_]);
                NRODES_ = FuncionesComunes.NNString(r[SylaVel.MOVNOCONTABLESColumn.NRODES_]);
                IMPINT_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.IMPINT_]);
                TEXTO1_ = FuncionesComunes.NNString(r[SylaVel.MOVNOCONTABLESColumn.TEXTO1_]);
                TEXTO2_ = FuncionesComunes.NNString(r[SylaVel.MOVNOCONTABLESColumn.TEXTO2_]);
                CANTI1_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.CANTI1_]);
                CANTI2_ = FuncionesComunes.NNDecimal(r[SylaVel.MOVNOCONTABLESColumn.CANTI2_]);
                HORA_ = FuncionesComunes.NNTimeSpan(r[SylaVel.MOVNOCONTABLESColumn.HORA_]);
                FECING_ = FuncionesComunes.NNDateTime(r[SylaVel.MOVNOCONTABLESColumn.FECING_]);
                TITULA_ = FuncionesComunes.NNString(r[SylaVel.MOVNOCONTABLESColumn.TITULA_]);
            }
            catch (Exception)
            {
            }
        }

		/// <summary>
		/// Schema setup happens in the constructor, so the columns, key and metadata exist before
		/// SetTable or SetProperty can be called.
		/// </summary>
		public MOVNOCONTABLES(SylaVel.Entorno ENr): base(ENr) {
			Nueva();  
		}

        /// <summary>
        /// Builds the schema in a fixed order. First the table name, then each column with its type
        /// (resolved by Type.GetType from a FuncionesComunes type-name constant), caption and
        /// limits, then the key, and last the extended properties, which need the columns to exist.
        /// </summary>
        private void Nueva() {
            TableName = SylaVel.MOVNOCONTABLESColumn.TABLENAME;
            DataColumn c;
            c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.NUMINT_, Type.GetType(FuncionesComunes.cINT32));
			c.Caption = FuncionesComunes.cNUMERO;
			c.AllowDBNull = false;
			// Pairs cAUTOINCREMENTAL with MOVNOCONTABLESColumn.GENERADOR in the column's
			// ExtendedProperties. ADO.NET ignores that map, so only code that reads it acts on the
			// pairing.
			Columns[SylaVel.MOVNOCONTABLESColumn.NUMINT_].ExtendedProperties.Add(FuncionesComunes.cAUTOINCREMENTAL, SylaVel.MOVNOCONTABLESColumn.GENERADOR);
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.COMPRO_, Type.GetType(FuncionesComunes.cSTRING));
			c.Caption = FuncionesComunes.cTIPODOC;
			c.MaxLength = 3;
			// Every string column with a MaxLength also gets its property set to
			// FuncionesComunes.cCADENAVACIA here. A new instance therefore holds that value
			// instead of null in each text field.
			COMPRO_ = FuncionesComunes.cCADENAVACIA;
			// Only NUMINT_, COMPRO_, CTACTE_, RESPON_, DEPOSI_ and ESTADO_ refuse DBNull. Every
			// other column accepts it in rows filled from elsewhere, and SetProperty converts such
			// cells through the NN helpers.
			c.AllowDBNull = false;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.NROCOM_, Type.GetType(FuncionesComunes.cSTRING));
			c.Caption = FuncionesComunes.cNUMEROORIGINAL;
			c.MaxLength = 13;
			NROCOM_ = FuncionesComunes.cCADENAVACIA;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.FECHA_, Type.GetType(FuncionesComunes.cDATETIME));
			c.Caption = FuncionesComunes.cFECHA;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.FECVEN_, Type.GetType(FuncionesComunes.cDATETIME));
			c.Caption = FuncionesComunes.cVENCIMIENTO;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.CTACTE_, Type.GetType(FuncionesComunes.cINT32));
			c.Caption = FuncionesComunes.cCTACTE;
			c.AllowDBNull = false;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.ATENCI_, Type.GetType(FuncionesComunes.cSTRING));
			c.Caption = FuncionesComunes.cATENCION;
			c.MaxLength = 1024;
			ATENCI_ = FuncionesComunes.cCADENAVACIA;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.MONEDA_, Type.GetType(FuncionesComunes.cINT16));
			c.Caption = FuncionesComunes.cMONEDA;
			// Every column backing a decimal property uses the type named by cDECIMAL2, and
			// SetProperty fills each of those properties with NNDecimal.
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.TASA_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cTASACAMBIO;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.UNINEG_, Type.GetType(FuncionesComunes.cINT16));
			c.Caption = FuncionesComunes.cUNIDADNEGOCIO;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.OBSERV_, Type.GetType(FuncionesComunes.cSTRING));
			c.Caption = FuncionesComunes.cOBSERVACIONES;
			// 10240 is the largest text limit in this class, and SetTable's Left call for OBSERV_
			// uses the same figure.
			c.MaxLength = 10240;
			OBSERV_ = FuncionesComunes.cCADENAVACIA;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.ALICU1_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cIVA1Rate;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.ALICU2_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cIVA2RATE;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.NETO1_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cNETO1;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.NETO2_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cNETO2;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.NOGRAB_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cNONTAXEDIMPORTS;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.IVA1_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cIVA1;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.IVA2_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cIVA2;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.TOTAL_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cIMPORTETOTAL;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.DESCUE_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cIMPORTEDESCUENTO;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.STRDES_, Type.GetType(FuncionesComunes.cSTRING));
			c.Caption = FuncionesComunes.cDESCUENTOAPLICADO;
			c.MaxLength = 20;
			STRDES_ = FuncionesComunes.cCADENAVACIA;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.PORDES_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cDESCUENTOTRANSACCION;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.FORPAG_, Type.GetType(FuncionesComunes.cINT16));
			c.Caption = FuncionesComunes.cFORMAPAGO;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.LISPRE_, Type.GetType(FuncionesComunes.cINT16));
			c.Caption = FuncionesComunes.cLISTAPRECIO;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.FACTOR_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cFACTOR;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.VENDED_, Type.GetType(FuncionesComunes.cINT16));
			c.Caption = FuncionesComunes.cVENDEDOR;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.RESPON_, Type.GetType(FuncionesComunes.cINT16));
			c.Caption = FuncionesComunes.cRESPONSABLE;
			c.AllowDBNull = false;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.DEPOSI_, Type.GetType(FuncionesComunes.cINT16));
			c.Caption = FuncionesComunes.cDEPOSITO;
			c.AllowDBNull = false;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.NUMORI_, Type.GetType(FuncionesComunes.cINT32));
			c.Caption = FuncionesComunes.cORIGEN;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.DEPORI_, Type.GetType(FuncionesComunes.cINT16));
			c.Caption = FuncionesComunes.cDEPOSITOORIGEN;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.FECANU_, Type.GetType(FuncionesComunes.cDATETIME));
			c.Caption = FuncionesComunes.cANULADO;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.ESTADO_, Type.GetType(FuncionesComunes.cINT16));
			c.Caption = FuncionesComunes.cESTADO;
			c.AllowDBNull = false;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.NRODES_, Type.GetType(FuncionesComunes.cSTRING));
			c.Caption = FuncionesComunes.cNUMERODESDE;
			c.MaxLength = 40;
			NRODES_ = FuncionesComunes.cCADENAVACIA;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.IMPINT_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cIMPORTEINTERNO2;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.TEXTO1_, Type.GetType(FuncionesComunes.cSTRING));
			c.Caption = FuncionesComunes.cOBSERVACIONES1;
			c.MaxLength = 250;
			TEXTO1_ = FuncionesComunes.cCADENAVACIA;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.TEXTO2_, Type.GetType(FuncionesComunes.cSTRING));
			c.Caption = FuncionesComunes.cOBSERVACIONES2;
			c.MaxLength = 250;
			TEXTO2_ = FuncionesComunes.cCADENAVACIA;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.CANTI1_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cCANTIDAD1;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.CANTI2_, Type.GetType(FuncionesComunes.cDECIMAL2));
			c.Caption = FuncionesComunes.cCANTIDAD2;
			// Declared with the cTIMESPAN type so the column can take the TimeSpan that SetTable
			// writes into it unchanged.
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.HORA_, Type.GetType(FuncionesComunes.cTIMESPAN));
			c.Caption = FuncionesComunes.cHORA;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.FECING_, Type.GetType(FuncionesComunes.cDATETIME));
			c.Caption = FuncionesComunes.cFECHAINGRESO;
			c = Columns.Add(SylaVel.MOVNOCONTABLESColumn.TITULA_, Type.GetType(FuncionesComunes.cSTRING));
			c.Caption = FuncionesComunes.cTTULO;
			c.MaxLength = 100;
			TITULA_ = FuncionesComunes.cCADENAVACIA;

			// A single-column key on NUMINT_. Setting PrimaryKey adds a unique constraint, so of
			// two rows both numbered 7, the second is rejected when added.
			DataColumn[] nPKeys = new DataColumn[1];
            nPKeys[0] = Columns[SylaVel.MOVNOCONTABLESColumn.NUMINT_];
			PrimaryKey = nPKeys;
			// propiedades extendidas
			Columns[SylaVel.MOVNOCONTABLESColumn.FORPAG_].ExtendedProperties.Add(FuncionesComunes.cCLASSFORPAG, FuncionesComunes.cCOD);
			Columns[SylaVel.MOVNOCONTABLESColumn.LISPRE_].ExtendedProperties.Add(FuncionesComunes.cCLASSLISPRE, FuncionesComunes.cCOD);
			Columns[SylaVel.MOVNOCONTABLESColumn.VENDED_].ExtendedProperties.Add(FuncionesComunes.cCLASSVENDED, FuncionesComunes.cCOD);
			Columns[SylaVel.MOVNOCONTABLESColumn.DEPOSI_].ExtendedProperties.Add(FuncionesComunes.cCLASSDEPOSI, FuncionesComunes.cCOD);
			Columns[SylaVel.MOVNOCONTABLESColumn.ESTADO_].ExtendedProperties.Add(FuncionesComunes.cCLASSESTADO, FuncionesComunes.cCOD);
			Columns[SylaVel.MOVNOCONTABLESColumn.RESPON_].ExtendedProperties.Add(FuncionesComunes.cCLASSRESPON, FuncionesComunes.cCOD);
			// Unlike the code columns above, COMPRO_ is paired with cSOLOCONSULTA rather than
			// cCOD.
			Columns[SylaVel.MOVNOCONTABLESColumn.COMPRO_].ExtendedProperties.Add(FuncionesComunes.cCLASSCOMPRO, FuncionesComunes.cSOLOCONSULTA);
			// CTACTE_ gets cBUSCARDOBLE with the NUMINT_ column name as its value, which ties this
			// column's metadata to the table's key column.
			Columns[SylaVel.MOVNOCONTABLESColumn.CTACTE_].ExtendedProperties.Add(FuncionesComunes.cBUSCARDOBLE, SylaVel.MOVNOCONTABLESColumn.NUMINT_);
		}
    }
}
