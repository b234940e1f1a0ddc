/*
 * Maps one row of the two-column table named by Sistema.NAME_CATEGORIAS, keyed on NUMERO_ with
 * NOMBRE_ limited to 40 characters, to properties and back. The constructor defines the columns
 * through Nueva, SetTable writes the properties as the only row, and SetProperty reads a given
 * row, or that row when passed null.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class CATEGORIAS : Tabla
    {

        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }

        public override void SetTable()
        {
            Rows.Clear();

            DataRow r = NewRow();            
            r[Sistema.CATEG_NUMERO_] = NUMERO_;
            // 40 matches NOMBRE_'s MaxLength. NOMBRE_ starts from Sistema.String_Empty in Nueva,
            // and its column disallows null.
            r[Sistema.CATEG_NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 40);
            Rows.Add(r);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[Sistema.CATEG_NUMERO_]);
                NOMBRE_ = FuncionesComunes.NNString(r[Sistema.CATEG_NOMBRE_]);                            
            }
            catch (Exception ex) { };
        }
        
        public CATEGORIAS(Entorno ENr) : base(ENr) { Nueva(); }            

        private void Nueva()
        {
            TableName = Sistema.NAME_CATEGORIAS;
            DataColumn c;
            c = Columns.Add(Sistema.CATEG_NUMERO_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.CATEG_; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CATEG_NOMBRE_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.CATEG_N; c.MaxLength = 40; NOMBRE_ = Sistema.String_Empty; c.AllowDBNull = false;
            DataColumn[] pk = new DataColumn[1];
            pk[0] = Columns[Sistema.CATEG_NUMERO_];
            PrimaryKey = pk;
        }

    }

}
