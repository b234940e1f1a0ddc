/*
 * Defines a code-to-description lookup schema with two string columns, keyed by the code. It
 * copies between the single row and the CODIGO_ and DESCRI_ properties. Nueva sets up the columns
 * in the constructor, SetTable writes the properties as the only row, and SetProperty reads a row
 * back.
 */
using System;
using System.Data;
using Comunes;
using Dapper;
using SqlKata;
namespace SylaVel
{
    public partial class TABLAS_COMPRO : Tabla
    {//
        public string CODIGO_ { get; set; } //CODIGO
        public string DESCRI_ { get; set; } //DESCRI

		public override void SetTable() 
		{//
            Rows.Clear();//
            DataRow r = NewRow();//
            // The limits 20 and 40 equal the MaxLength values that Nueva sets on CODIGO and
            // DESCRI, so keep the two in step.
            r[sys.CODIGO_] = FuncionesComunes.Left(CODIGO_, 20);//CODIGO 
            r[sys.DESCRI_] = FuncionesComunes.Left(DESCRI_, 40);//DESCRI 

            Rows.Add(r);//
        }//
        public override void SetProperty(DataRow r) 
		{//
            try
            {//
                // A null argument falls back to the first row. An empty table throws there, and
                // the catch leaves both properties unchanged.
                if (r == null) r = Rows[0];//
                CODIGO_ = FuncionesComunes.NNString(r[sys.CODIGO_]); //CODIGO
                DESCRI_ = FuncionesComunes.NNString(r[sys.DESCRI_]); //DESCRI
            }//
            catch (Exception) { }//
        }//
        #region Constructores
        public TABLAS_COMPRO(Entorno ENr)
            : base(ENr)
        {//
            Nueva();
        }//
        #endregion
        #region Metodos
        private void Nueva()
        {//
            this.TableName = sys.TABLAS_COMPRO;//
            DataColumn c;//
            c = this.Columns.Add(sys.CODIGO_, Type.GetType(sys.System_String));//CODIGO  
            c.Caption = @"Código";//
            c.MaxLength = 20;//
            this.CODIGO_ = sys.Null;//
            // CODIGO is non-nullable and also the primary key. DESCRI has no such rule.
            c.AllowDBNull = false;//

            c = this.Columns.Add(sys.DESCRI_, Type.GetType(sys.System_String));//DESCRI  
            c.Caption = @"Descripcion";//
            c.MaxLength = 40;//
            this.DESCRI_ = sys.Null;//
            DataColumn[] PrimaryKeyColumns = new DataColumn[1];//
            PrimaryKeyColumns[0] = Columns[sys.CODIGO_];//
            this.PrimaryKey = PrimaryKeyColumns; 
        }//
        #endregion
    }////
}//
