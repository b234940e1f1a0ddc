/*
 * Defines the schema for numbered form or receipt-book records, which hold printing, copy and
 * electronic-invoice settings, and copies between its single row and twenty-three typed
 * properties. Nueva adds every column with a caption and marks five columns non-nullable: NUMERO,
 * BOCA, ESTILO, TIPIMP and UNINEG. It makes NUMERO the primary key and tags ESTILO and TIPIMP with
 * extended properties. SetTable clears the rows and writes all properties as one new row.
 * SetProperty reads a given row, or the first row, back into the properties and stops silently at
 * the first failure.
 */
using System;
using System.Data;
using Comunes;
using Dapper;
using SqlKata;
namespace SylaVel
{
    public partial class TALONARIOS : Tabla
    {//
        /// <summary>
        /// Key value. SetTable always writes it, and writes 0 when it was never set.
        /// </summary>
        public Int16 NUMERO_ { get; set; } //NUMERO
        public string NOMBRE_ { get; set; } //NOMBRE
        public Int16 BOCA_ { get; set; } //BOCA
        public bool IMPRIM_ { get; set; } //IMPRIM
        public string PUERTO_ { get; set; } //PUERTO
        public Int16 COPIAS_ { get; set; } //COPIAS
        public bool PREGUN_ { get; set; } //PREGUN
        public Int16 ESTILO_ { get; set; } //ESTILO
        public Int16 TIPIMP_ { get; set; } //TIPIMP
        /// <summary>
        /// This is a 32-bit int, while the nearby count COPIAS_ is Int16. Each type has to match
        /// its column type in Nueva and its NN converter in SetProperty.
        /// </summary>
        public int NUMTAL_ { get; set; } //NUMTAL
        public bool NOPCOP_ { get; set; } //NOPCOP
        public bool ELIIMP_ { get; set; } //ELIIMP
        public bool VISPRE_ { get; set; } //VISPRE
        public bool ESLOCAL_ { get; set; } //ESLOCAL
        public bool CONCAE_ { get; set; } //CONCAE
        public Int16 UNINEG_ { get; set; } //UNINEG
        /// <summary>
        /// Because this is non-nullable, the column always receives a date, and receives the
        /// DateTime default when the property was never assigned.
        /// </summary>
        public DateTime FECCAI_ { get; set; } //FECCAI
        public Int16 DIACAI_ { get; set; } //DIACAI
        public int ULTNUM_ { get; set; } //ULTNUM
        public bool ESCAEA_ { get; set; } //ESCAEA
        /// <summary>
        /// This is int, unlike COPIAS_, so it is read with NNInt32 rather than NNInt16.
        /// </summary>
        public int NROREP_ { get; set; } //NROREP
        public string PUEREP_ { get; set; } //PUEREP
        public bool PREGU_REP_ { get; set; } //PREGU_REP

		public override void SetTable() 
		{//
            // Clearing before adding means the table holds only this row after each call. Calling
            // it twice replaces the row and does not duplicate it.
            Rows.Clear();//
            DataRow r = NewRow();//
            // Every Int16 and bool property is written unconditionally. The non-nullable columns
            // NUMERO, BOCA, ESTILO, TIPIMP and UNINEG therefore get 0 rather than an empty value
            // when never assigned.
            r[sys.NUMERO_] = NUMERO_;//NUMERO 
            // The limit of 40 for NOMBRE and of 100 for PUERTO and PUEREP below equals the
            // MaxLength each column gets in Nueva.
            r[sys.NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 40);//NOMBRE 
            r[sys.BOCA_] = BOCA_;//BOCA 
            r[sys.IMPRIM_] = IMPRIM_;//IMPRIM 
            r[sys.PUERTO_] = FuncionesComunes.Left(PUERTO_, 100);//PUERTO 
            r[sys.COPIAS_] = COPIAS_;//COPIAS 
            r[sys.PREGUN_] = PREGUN_;//PREGUN 
            r[sys.ESTILO_] = ESTILO_;//ESTILO 
            r[sys.TIPIMP_] = TIPIMP_;//TIPIMP 
            r[sys.NUMTAL_] = NUMTAL_;//NUMTAL 
            r[sys.NOPCOP_] = NOPCOP_;//NOPCOP 
            r[sys.ELIIMP_] = ELIIMP_;//ELIIMP 
            r[sys.VISPRE_] = VISPRE_;//VISPRE 
            r[sys.ESLOCAL_] = ESLOCAL_;//ESLOCAL 
            r[sys.CONCAE_] = CONCAE_;//CONCAE 
            r[sys.UNINEG_] = UNINEG_;//UNINEG 
            // The Int16, int and DateTime values are assigned as they are, with no range check.
            r[sys.FECCAI_] = FECCAI_;//FECCAI 
            r[sys.DIACAI_] = DIACAI_;//DIACAI 
            r[sys.ULTNUM_] = ULTNUM_;//ULTNUM 
            r[sys.ESCAEA_] = ESCAEA_;//ESCAEA 
            r[sys.NROREP_] = NROREP_;//NROREP 
            r[sys.PUEREP_] = FuncionesComunes.Left(PUEREP_, 100);//PUEREP 
            r[sys.PREGU_REP_] = PREGU_REP_;//PREGU_REP 

            // Adding the row after all assignments means a row is added only if every assignment
            // above succeeded.
            Rows.Add(r);//
        }//
        /// <summary>
        /// The copy below runs in column order inside one try block. If, say, the FECCAI conversion
        /// throws, NUMERO_ through UNINEG_ are already updated and FECCAI_ through PREGU_REP_ keep
        /// their old values.
        /// </summary>
        public override void SetProperty(DataRow r) 
		{//
            try
            {//
                // A null argument means Rows[0] is read. If the table is empty, that throws before
                // any assignment, so nothing changes.
                if (r == null) r = Rows[0];//
                // Each converter matches the property's type: NNInt16 for Int16, NNInt32 for int,
                // and NNBoolean, NNString and NNDateTime for the rest. Changing a type means
                // editing the property, the column and this line.
                NUMERO_ = FuncionesComunes.NNInt16(r[sys.NUMERO_]); //NUMERO
                NOMBRE_ = FuncionesComunes.NNString(r[sys.NOMBRE_]); //NOMBRE
                BOCA_ = FuncionesComunes.NNInt16(r[sys.BOCA_]); //BOCA
                IMPRIM_ = FuncionesComunes.NNBoolean(r[sys.IMPRIM_]); //IMPRIM
                PUERTO_ = FuncionesComunes.NNString(r[sys.PUERTO_]); //PUERTO
                COPIAS_ = FuncionesComunes.NNInt16(r[sys.COPIAS_]); //COPIAS
                PREGUN_ = FuncionesComunes.NNBoolean(r[sys.PREGUN_]); //PREGUN
                ESTILO_ = FuncionesComunes.NNInt16(r[sys.ESTILO_]); //ESTILO
                TIPIMP_ = FuncionesComunes.NNInt16(r[sys.TIPIMP_]); //TIPIMP
                NUMTAL_ = FuncionesComunes.NNInt32(r[sys.NUMTAL_]); //NUMTAL
                NOPCOP_ = FuncionesComunes.NNBoolean(r[sys.NOPCOP_]); //NOPCOP
                ELIIMP_ = FuncionesComunes.NNBoolean(r[sys.ELIIMP_]); //ELIIMP
                VISPRE_ = FuncionesComunes.NNBoolean(r[sys.VISPRE_]); //VISPRE
                ESLOCAL_ = FuncionesComunes.NNBoolean(r[sys.ESLOCAL_]); //ESLOCAL
                CONCAE_ = FuncionesComunes.NNBoolean(r[sys.CONCAE_]); //CONCAE
                UNINEG_ = FuncionesComunes.NNInt16(r[sys.UNINEG_]); //UNINEG
                FECCAI_ = FuncionesComunes.NNDateTime(r[sys.FECCAI_]); //FECCAI
                DIACAI_ = FuncionesComunes.NNInt16(r[sys.DIACAI_]); //DIACAI
                ULTNUM_ = FuncionesComunes.NNInt32(r[sys.ULTNUM_]); //ULTNUM
                ESCAEA_ = FuncionesComunes.NNBoolean(r[sys.ESCAEA_]); //ESCAEA
                NROREP_ = FuncionesComunes.NNInt32(r[sys.NROREP_]); //NROREP
                PUEREP_ = FuncionesComunes.NNString(r[sys.PUEREP_]); //PUEREP
                PREGU_REP_ = FuncionesComunes.NNBoolean(r[sys.PREGU_REP_]); //PREGU_REP
            }//
            catch (Exception) { }//
        }//
        #region Constructores
        public TALONARIOS(Entorno ENr)
            : base(ENr)
        {//
            Nueva();
        }//
        #endregion
        #region Metodos
        private void Nueva()
        {//
            // Columns must be added before the PrimaryKey array and the extended properties at the
            // end, which look them up by name.
            this.TableName = sys.TALONARIOS;//
            DataColumn c;//
            // NUMERO is non-nullable and becomes the sole primary key. BOCA, ESTILO, TIPIMP and
            // UNINEG below are also non-nullable but are not part of the key.
            c = this.Columns.Add(sys.NUMERO_, Type.GetType(sys.int16));//NUMERO 
            c.Caption = @"Número";//
            c.AllowDBNull = false; //

            c = this.Columns.Add(sys.NOMBRE_, Type.GetType(sys.System_String));//NOMBRE  
            c.Caption = @"Descripcion";//
            c.MaxLength = 40;//
            this.NOMBRE_ = sys.Null;//

            c = this.Columns.Add(sys.BOCA_, Type.GetType(sys.int16));//BOCA 
            c.Caption = @"Boca";//
            c.AllowDBNull = false; //

            // The boolean columns allow nulls, but SetTable always writes true or false into them.
            c = this.Columns.Add(sys.IMPRIM_, Type.GetType(sys.boolean));//IMPRIM 
            c.Caption = @"Impri.Fiscal";//

            c = this.Columns.Add(sys.PUERTO_, Type.GetType(sys.System_String));//PUERTO  
            c.Caption = @"Detalle";//
            c.MaxLength = 100;//
            this.PUERTO_ = sys.Null;//

            c = this.Columns.Add(sys.COPIAS_, Type.GetType(sys.int16));//COPIAS 
            c.Caption = @"Copias";//

            c = this.Columns.Add(sys.PREGUN_, Type.GetType(sys.boolean));//PREGUN 
            c.Caption = @"Pregunta";//

            c = this.Columns.Add(sys.ESTILO_, Type.GetType(sys.int16));//ESTILO 
            c.Caption = @"Estilo";//
            c.AllowDBNull = false; //

            c = this.Columns.Add(sys.TIPIMP_, Type.GetType(sys.int16));//TIPIMP 
            c.Caption = @"Tipo Impr.";//
            c.AllowDBNull = false; //

            c = this.Columns.Add(sys.NUMTAL_, Type.GetType(sys.int32));//NUMTAL 
            c.Caption = @"Cant. Form.";//

            c = this.Columns.Add(sys.NOPCOP_, Type.GetType(sys.boolean));//NOPCOP 
            c.Caption = @"Nopcop";//

            c = this.Columns.Add(sys.ELIIMP_, Type.GetType(sys.boolean));//ELIIMP 
            c.Caption = @"Eliimp";//

            c = this.Columns.Add(sys.VISPRE_, Type.GetType(sys.boolean));//VISPRE 
            c.Caption = @"Vispre";//

            c = this.Columns.Add(sys.ESLOCAL_, Type.GetType(sys.boolean));//ESLOCAL 
            c.Caption = @"Eslocal";//

            c = this.Columns.Add(sys.CONCAE_, Type.GetType(sys.boolean));//CONCAE 
            c.Caption = @"Factura Electronica";//

            c = this.Columns.Add(sys.UNINEG_, Type.GetType(sys.int16));//UNINEG 
            c.Caption = @"Unidad Negocio AFIP";//
            c.AllowDBNull = false; //

            c = this.Columns.Add(sys.FECCAI_, Type.GetType(sys.DateTime));//FECCAI 
            c.Caption = @"Fec Inicio Vigencia";//

            c = this.Columns.Add(sys.DIACAI_, Type.GetType(sys.int16));//DIACAI 
            c.Caption = @"Dias Anticipo";//

            c = this.Columns.Add(sys.ULTNUM_, Type.GetType(sys.int32));//ULTNUM 
            c.Caption = @"Ult Nro";//

            c = this.Columns.Add(sys.ESCAEA_, Type.GetType(sys.boolean));//ESCAEA 
            c.Caption = @"Es Electr. CAEA";//

            c = this.Columns.Add(sys.NROREP_, Type.GetType(sys.int32));//NROREP 
            c.Caption = @"Nro. De Copias";//

            c = this.Columns.Add(sys.PUEREP_, Type.GetType(sys.System_String));//PUEREP  
            c.Caption = @"Impresora Repositorio";//
            c.MaxLength = 100;//
            this.PUEREP_ = sys.Null;//

            c = this.Columns.Add(sys.PREGU_REP_, Type.GetType(sys.boolean));//PREGU_REP 
            c.Caption = @"Pregunta Imp. Repositiorio";//
            // The key is NUMERO alone, so two rows with the same number cannot coexist.
            DataColumn[] PrimaryKeyColumns = new DataColumn[1];//
            PrimaryKeyColumns[0] = Columns[sys.NUMERO_];//
            this.PrimaryKey = PrimaryKeyColumns; 
            // Tags ESTILO with the pair sys.TablaLookUp / sys.NUMERO_ and TIPIMP with the pair
            // sys.ARRAY / sys.NUMERO_. This class only attaches these tags and never reads them.
            Columns[sys.ESTILO_].ExtendedProperties.Add(sys.TablaLookUp, sys.NUMERO_);//
            Columns[sys.TIPIMP_].ExtendedProperties.Add(sys.ARRAY, sys.NUMERO_);//
        }//
        #endregion
    }////
}//
