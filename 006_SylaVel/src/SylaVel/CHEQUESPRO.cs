/*
 * Maps one row of the table named by Sistema.NAME_CHEQUESPRO, seven columns with a two-part key,
 * to typed properties and back. Nueva, run by the constructor, defines the columns and keys the
 * table on CHEQUE_ and NUMERO_ together. SetTable rewrites the table as one row from the
 * properties. SetProperty reads a row, or that row when given null, back into them.
 */
using System;
using System.Data;
using Comunes;
 
namespace SylaVel
{
    public class CHEQUESPRO : Tabla
    {

        /// <summary>
        /// CHEQUE_ is a short and NUMERO_ an int, matching the NNInt16 and NNInt32 reads in
        /// SetProperty.
        /// </summary>
        public short CHEQUE_ { get; set; }        
        public int NUMERO_ { get; set; }
        public DateTime FECHA_ { get; set; }
        public DateTime FECVEN_ { get; set; }
        public decimal MONTO_ { get; set; }        
        public string TITULA_ { get; set; }
        public bool NOALAO_ { get; set; }
        public override void SetTable()
        {
            // Clearing first keeps exactly one row, so the composite key can never collide with a
            // row left from an earlier call.
            Rows.Clear();

            DataRow r = NewRow();            
            r[Sistema.CHEQUESPRO_CHEQUE_] = CHEQUE_;
            r[Sistema.CHEQUESPRO_NUMERO_] = NUMERO_;
            r[Sistema.CHEQUESPRO_FECHA_] = FECHA_;
            r[Sistema.CHEQUESPRO_FECVEN_] = FECVEN_;
            r[Sistema.CHEQUESPRO_MONTO_] = MONTO_;            
            // 50 mirrors TITULA_'s MaxLength. TITULA_ and NOALAO_ are the only nullable columns,
            // yet both always receive a value here.
            r[Sistema.CHEQUESPRO_TITULA_] = FuncionesComunes.Left(TITULA_ , 50);
            r[Sistema.CHEQUESPRO_NOALAO_] = NOALAO_;

            Rows.Add(r);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];
                CHEQUE_ = FuncionesComunes.NNInt16(r[Sistema.CHEQUESPRO_CHEQUE_]);
                NUMERO_ = FuncionesComunes.NNInt32(r[Sistema.CHEQUESPRO_NUMERO_]);
                FECHA_ = FuncionesComunes.NNDateTime(r[Sistema.CHEQUESPRO_FECHA_]);
                FECVEN_ = FuncionesComunes.NNDateTime(r[Sistema.CHEQUESPRO_FECVEN_]);
                MONTO_ = FuncionesComunes.NNDecimal(r[Sistema.CHEQUESPRO_MONTO_]);                
                TITULA_ = FuncionesComunes.NNString(r[Sistema.CHEQUESPRO_TITULA_]);
                NOALAO_ = FuncionesComunes.NNBoolean(r[Sistema.CHEQUESPRO_NOALAO_]);
            }
            catch (Exception ex) { };
        }

        public CHEQUESPRO(Entorno ENr) : base(ENr) { Nueva(); }            

        private void Nueva()
        {
            TableName = Sistema.NAME_CHEQUESPRO;
            DataColumn c;
            c = Columns.Add(Sistema.CHEQUESPRO_CHEQUE_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.CHEQUE_; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CHEQUESPRO_NUMERO_, Type.GetType(Sistema.RINTEG_TYPE)); c.Caption = Sistema.IDMOV; c.AllowDBNull = false;
            c = Columns.Add(Sistema.CHEQUESPRO_FECHA_, Type.GetType(Sistema.DATETIME_TYPE)); c.Caption = Sistema.FECHA_R; c.AllowDBNull = false;
            c = Columns.Add(Sistema.CHEQUESPRO_FECVEN_, Type.GetType(Sistema.DATETIME_TYPE)); c.Caption = Sistema.FECHAV_; c.AllowDBNull = false;
            c = Columns.Add(Sistema.CHEQUESPRO_MONTO_, Type.GetType(Sistema.MONEYC_TYPE)); c.Caption = Sistema.MONTO_; c.AllowDBNull = false;
            c = Columns.Add(Sistema.CHEQUESPRO_TITULA_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.TITULAR_; c.MaxLength = 50; TITULA_ = Sistema.String_Empty;
            c = Columns.Add(Sistema.CHEQUESPRO_NOALAO_, Type.GetType(Sistema.LOGICL_TYPE)); c.Caption = Sistema.NOALAON_;            
            // Key (CHEQUE_, NUMERO_): rows (3, 1001) and (4, 1001) are distinct, but a second (3,
            // 1001) row would violate the key.
            DataColumn[] pk = new DataColumn[2];
            pk[0] = Columns[Sistema.CHEQUESPRO_CHEQUE_];
            pk[1] = Columns[Sistema.CHEQUESPRO_NUMERO_];
            PrimaryKey = pk;

            //Propiedades Extendidas Status
            Columns[Sistema.CHEQUESPRO_CHEQUE_].ExtendedProperties.Add(Sistema.STATUSFTP_CHEQUE3, Sistema.CHEQUESPRO_NUMERO_);

           
        }
    }

}
