/*
 * Defines the schema for numbered branch records: a name, a mail address and an identifier string.
 * It also copies between the table's single row and matching properties. Nueva builds the four
 * columns and makes NUMERO the primary key. SetTable clears the rows and writes the properties as
 * the only row, and SetProperty copies a row back into the properties.
 */
using System;
using System.Data;
using Comunes;
using Dapper;
using SqlKata;
namespace SylaVel
{
    public partial class SUCURSALES : Tabla
    {//
        public Int16 NUMERO_ { get; set; } //NUMERO
        public string NOMBRE_ { get; set; } //NOMBRE
        public string MAIL_ { get; set; } //MAIL
        public string IDMEPA_ { get; set; } //IDMEPA

		public override void SetTable() 
		{//
            Rows.Clear();//
            DataRow r = NewRow();//
            // NUMERO_ is a value type, so it always supplies a value, 0 when unset. This method
            // therefore never leaves the non-nullable key column empty.
            r[sys.NUMERO_] = NUMERO_;//NUMERO 
            r[sys.NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 40);//NOMBRE 
            // The limits 40, 200 and 100 must track the MaxLength values that Nueva sets for
            // NOMBRE, MAIL and IDMEPA.
            r[sys.MAIL_] = FuncionesComunes.Left(MAIL_, 200);//MAIL 
            r[sys.IDMEPA_] = FuncionesComunes.Left(IDMEPA_, 100);//IDMEPA 

            Rows.Add(r);//
        }//
        public override void SetProperty(DataRow r) 
		{//
            try
            {//
                // A null argument means Rows[0] is read. If the table is empty, that throws, the
                // catch swallows it, and all four properties keep their previous values.
                if (r == null) r = Rows[0];//
                NUMERO_ = FuncionesComunes.NNInt16(r[sys.NUMERO_]); //NUMERO
                NOMBRE_ = FuncionesComunes.NNString(r[sys.NOMBRE_]); //NOMBRE
                MAIL_ = FuncionesComunes.NNString(r[sys.MAIL_]); //MAIL
                IDMEPA_ = FuncionesComunes.NNString(r[sys.IDMEPA_]); //IDMEPA
            }//
            catch (Exception) { }//
        }//
        #region Constructores
        public SUCURSALES(Entorno ENr)
            : base(ENr)
        {//
            Nueva();
        }//
        #endregion
        #region Metodos
        private void Nueva()
        {//
            this.TableName = sys.SUCURSALES;//
            DataColumn c;//
            c = this.Columns.Add(sys.NUMERO_, Type.GetType(sys.int16));//NUMERO 
            c.Caption = @"Número";//
            c.AllowDBNull = false; //

            c = this.Columns.Add(sys.NOMBRE_, Type.GetType(sys.System_String));//NOMBRE  
            c.Caption = @"Descripcion";//
            c.MaxLength = 40;//
            this.NOMBRE_ = sys.Null;//

            c = this.Columns.Add(sys.MAIL_, Type.GetType(sys.System_String));//MAIL  
            c.Caption = @"Direccion de Correo";//
            c.MaxLength = 200;//
            this.MAIL_ = sys.Null;//

            c = this.Columns.Add(sys.IDMEPA_, Type.GetType(sys.System_String));//IDMEPA  
            c.Caption = @"Id Mepa";//
            c.MaxLength = 100;//
            this.IDMEPA_ = sys.Null;//
            // The key is NUMERO alone, so each branch number can appear only once among the rows.
            DataColumn[] PrimaryKeyColumns = new DataColumn[1];//
            PrimaryKeyColumns[0] = Columns[sys.NUMERO_];//
            this.PrimaryKey = PrimaryKeyColumns; 
        }//
        #endregion
    }////
}//
