/*
 * Defines a two-column schema that pairs a product code with a subproduct code, and copies between
 * its single row and the two string properties. Nueva builds both columns as non-nullable and
 * makes them a composite primary key. SetTable and SetProperty move the values in opposite
 * directions.
 */
using System;
using System.Data;
using Comunes;
using Dapper;
using SqlKata;
namespace SylaVel
{
    public partial class SUBPRODUCTOS : Tabla
    {//
        public string PRODUC_ { get; set; } //PRODUC
        public string SUBPRO_ { get; set; } //SUBPRO

		public override void SetTable() 
		{//
            Rows.Clear();//
            DataRow r = NewRow();//
            // The limit of 20 matches the MaxLength that both columns get in Nueva.
            r[sys.PRODUC_] = FuncionesComunes.Left(PRODUC_, 20);//PRODUC 
            r[sys.SUBPRO_] = FuncionesComunes.Left(SUBPRO_, 20);//SUBPRO 

            Rows.Add(r);//
        }//
        public override void SetProperty(DataRow r) 
		{//
            try
            {//
                // A null argument means Rows[0] is read. An empty table throws there, and the
                // catch leaves both properties as they were.
                if (r == null) r = Rows[0];//
                PRODUC_ = FuncionesComunes.NNString(r[sys.PRODUC_]); //PRODUC
                SUBPRO_ = FuncionesComunes.NNString(r[sys.SUBPRO_]); //SUBPRO
            }//
            catch (Exception) { }//
        }//
        #region Constructores
        public SUBPRODUCTOS(Entorno ENr)
            : base(ENr)
        {//
            Nueva();
        }//
        #endregion
        #region Metodos
        private void Nueva()
        {//
            this.TableName = sys.SUBPRODUCTOS;//
            DataColumn c;//
            c = this.Columns.Add(sys.PRODUC_, Type.GetType(sys.System_String));//PRODUC  
            c.Caption = @"Producto";//
            c.MaxLength = 20;//
            this.PRODUC_ = sys.Null;//
            c.AllowDBNull = false;//

            c = this.Columns.Add(sys.SUBPRO_, Type.GetType(sys.System_String));//SUBPRO  
            c.Caption = @"Subproducto";//
            c.MaxLength = 20;//
            this.SUBPRO_ = sys.Null;//
            c.AllowDBNull = false;//

            // The key spans both columns, so a pair such as (A, B) must be unique, while (C, B)
            // can still exist beside it.
            DataColumn[] PrimaryKeyColumns = new DataColumn[2];//
            PrimaryKeyColumns[0] = Columns[sys.PRODUC_];//
            PrimaryKeyColumns[1] = Columns[sys.SUBPRO_];//
            this.PrimaryKey = PrimaryKeyColumns; 
            Columns[sys.PRODUC_].ExtendedProperties.Add(sys.ARTICULOS, sys.CODIGO_);//
            Columns[sys.SUBPRO_].ExtendedProperties.Add(sys.ARTICULOS, sys.CODIGO_);//
        }//
        #endregion
    }////
}//
