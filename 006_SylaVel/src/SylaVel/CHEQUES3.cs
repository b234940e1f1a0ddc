/*
 * Maps one row of the table named by Sistema.NAME_CHEQUES3 to fifteen typed properties and back.
 * The constructor calls Nueva, which defines the columns with captions, null rules and a
 * 50-character limit on TITULA_. Nueva also keys the table on NUMINT_ alone and tags NUMINT_,
 * BANCO_ and MONEDA_ with ExtendedProperties entries. SetTable replaces the table's rows with one
 * row built from the properties. SetProperty fills the properties from a given row or, when passed
 * null, from that one row. The same Sistema column constants index all three methods, so they must
 * stay in step.
 */
using System;
using System.Data;
using Comunes;
 
namespace SylaVel
{
    public class CHEQUES3 : Tabla
    {        

        /// <summary>
        /// NUMINT_ is the whole primary key, so NUMERO_ may repeat across rows as long as NUMINT_
        /// differs: rows (NUMINT_ 1, NUMERO_ 500) and (NUMINT_ 2, NUMERO_ 500) can coexist.
        /// </summary>
        public int NUMINT_ { get; set; }
        public short BANCO_ { get; set; }
        public int NUMERO_ { get; set; }
        public DateTime FECHA_ { get; set; }
        public DateTime FECVEN_ { get; set; }
        /// <summary>
        /// MONTO_ and TASA_ are decimals read back with NNDecimal. MONTO_'s column is non-null
        /// while TASA_'s accepts null, though SetTable always writes the property, 0 when unset.
        /// </summary>
        public decimal MONTO_ { get; set; }        
        public short MONEDA_ { get; set; }
        public decimal TASA_ { get; set; }
        public string TITULA_ { get; set; }
        public bool NOALAO_ { get; set; }
        public bool TERCER_ { get; set; }
        public short TRANDE_ { get; set; }
        public int TRANID_ { get; set; }
        public bool DOCUME_ { get; set; }
        public bool E_CHEQ_ { get; set; }

        /// <summary>
        /// Every non-null column, NUMINT_ through MONEDA_, is a value type here, so the new row
        /// always meets those null rules. TITULA_ is the only string, and it starts from
        /// Sistema.String_Empty.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();

            DataRow r = NewRow();            
            r[Sistema.CHEQUES3_NUMINT_] = NUMINT_;
            r[Sistema.CHEQUES3_BANCO_] = BANCO_;
            r[Sistema.CHEQUES3_NUMERO_] = NUMERO_;
            r[Sistema.CHEQUES3_FECHA_] = FECHA_;
            r[Sistema.CHEQUES3_FECVEN_] = FECVEN_;
            r[Sistema.CHEQUES3_MONTO_] = MONTO_;

            r[Sistema.CHEQUES3_MONEDA_] = MONEDA_;
            r[Sistema.CHEQUES3_TASA_] = TASA_;
            // 50 matches the MaxLength of TITULA_'s column; a longer string would be refused on
            // assignment.
            r[Sistema.CHEQUES3_TITULA_] = FuncionesComunes.Left(TITULA_ ,50);
            r[Sistema.CHEQUES3_NOALAO_] = NOALAO_;
            r[Sistema.CHEQUES3_TERCER_] = TERCER_;
            r[Sistema.CHEQUES3_TRANDE_] = TRANDE_;
            r[Sistema.CHEQUES3_TRANID_] = TRANID_;
            r[Sistema.CHEQUES3_DOCUME_] = DOCUME_;
            r[Sistema.CHEQUES3_E_CHEQ_] = E_CHEQ_;
            
            Rows.Add(r);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // With null, reads Rows[0]. On an empty table that throws, and the catch leaves
                // every property unchanged. A failure later in the list leaves a partial copy.
                if (r == null) r = Rows[0];
                NUMINT_ = FuncionesComunes.NNInt32(r[Sistema.CHEQUES3_NUMINT_]);
                BANCO_ = FuncionesComunes.NNInt16(r[Sistema.CHEQUES3_BANCO_]);
                NUMERO_ = FuncionesComunes.NNInt32(r[Sistema.CHEQUES3_NUMERO_]);
                FECHA_ = FuncionesComunes.NNDateTime(r[Sistema.CHEQUES3_FECHA_]);
                FECVEN_ = FuncionesComunes.NNDateTime(r[Sistema.CHEQUES3_FECVEN_]);
                MONTO_ = FuncionesComunes.NNDecimal(r[Sistema.CHEQUES3_MONTO_]);
                
                MONEDA_ = FuncionesComunes.NNInt16(r[Sistema.CHEQUES3_MONEDA_]);
                TASA_ = FuncionesComunes.NNDecimal(r[Sistema.CHEQUES3_TASA_]);
                TITULA_ = FuncionesComunes.NNString(r[Sistema.CHEQUES3_TITULA_]);
                NOALAO_ = FuncionesComunes.NNBoolean(r[Sistema.CHEQUES3_NOALAO_]);
                TERCER_ = FuncionesComunes.NNBoolean(r[Sistema.CHEQUES3_TERCER_]);
                TRANDE_ = FuncionesComunes.NNInt16(r[Sistema.CHEQUES3_TRANDE_]);
                TRANID_ = FuncionesComunes.NNInt32(r[Sistema.CHEQUES3_TRANID_]);
                DOCUME_ = FuncionesComunes.NNBoolean(r[Sistema.CHEQUES3_DOCUME_]);
                E_CHEQ_ = FuncionesComunes.NNBoolean(r[Sistema.CHEQUES3_E_CHEQ_]);
            }
            catch (Exception ex) { };
        }

        public CHEQUES3(Entorno ENr) : base(ENr) { Nueva(); }            

        private void Nueva()
        {
            TableName = Sistema.NAME_CHEQUES3;
            DataColumn c;
            // Besides being the key, NUMINT_ gets a NOES_CAMPO entry in its ExtendedProperties; no
            // other column in this class receives that entry.
            c = Columns.Add(Sistema.CHEQUES3_NUMINT_, Type.GetType(Sistema.RINTEG_TYPE)); c.Caption = Sistema.NUMINT_; c.AllowDBNull = false; Columns[Sistema.CHEQUES3_NUMINT_].ExtendedProperties.Add(Sistema.NOES_CAMPO, Sistema.BOOLT_TRUE);
            c = Columns.Add(Sistema.CHEQUES3_BANCO_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.BANCO_C; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CHEQUES3_NUMERO_, Type.GetType(Sistema.RINTEG_TYPE)); c.Caption = Sistema.IDMOV; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CHEQUES3_FECHA_, Type.GetType(Sistema.DATETIME_TYPE)); c.Caption = Sistema.FECHA__; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CHEQUES3_FECVEN_, Type.GetType(Sistema.DATETIME_TYPE)); c.Caption = Sistema.FECHAV_; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CHEQUES3_MONTO_, Type.GetType(Sistema.MONEYC_TYPE)); c.Caption = Sistema.MONTO_; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CHEQUES3_MONEDA_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.MONEDA_; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CHEQUES3_TASA_, Type.GetType(Sistema.MONEYC_TYPE)); c.Caption = Sistema.TASA_MONE;
            c = Columns.Add(Sistema.CHEQUES3_TITULA_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.TITULAR_; c.MaxLength = 50; TITULA_ = Sistema.String_Empty;
            c = Columns.Add(Sistema.CHEQUES3_NOALAO_, Type.GetType(Sistema.LOGICL_TYPE)); c.Caption = Sistema.NOALAON_;
            c = Columns.Add(Sistema.CHEQUES3_TERCER_, Type.GetType(Sistema.LOGICL_TYPE)); c.Caption = Sistema.TERCEROC;
            c = Columns.Add(Sistema.CHEQUES3_TRANDE_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.TRANDE_C;
            c = Columns.Add(Sistema.CHEQUES3_TRANID_, Type.GetType(Sistema.RINTEG_TYPE)); c.Caption = Sistema.TRANID_C;
            c = Columns.Add(Sistema.CHEQUES3_DOCUME_, Type.GetType(Sistema.LOGICL_TYPE)); c.Caption = Sistema.RETIENE_C;
            c = Columns.Add(Sistema.CHEQUES3_E_CHEQ_, Type.GetType(Sistema.LOGICL_TYPE)); c.Caption = Sistema.E_CHEQC;
            DataColumn[] pk = new DataColumn[1];
            pk[0] = Columns[Sistema.CHEQUES3_NUMINT_];
            PrimaryKey = pk;

            //Propiedades Extendidas Status
            Columns[Sistema.CHEQUES3_BANCO_].ExtendedProperties.Add(Sistema.STATUSFTP_BANCOS, Sistema.CHEQUES3_NUMERO_);
            // As with BANCO_, the entry's key is a Sistema status constant and its value is the
            // NUMERO_ column name.
            Columns[Sistema.CHEQUES3_MONEDA_].ExtendedProperties.Add(Sistema.STATUTPS_MONEDAS, Sistema.CHEQUES3_NUMERO_);

           
        }
    }

}
