/*
 * Defines the schema for numbered subgroup records and copies between its single row and six typed
 * properties. Nueva adds the columns, makes NUMERO the sole primary key, and tags RUBRO with a
 * reference extended property. SetTable writes the properties into a fresh only row. SetProperty
 * reads a row back and falls back to the first row when given null.
 */
using System;
using System.Data;
using Comunes;
using Dapper;
using SqlKata;
namespace SylaVel
{
    public partial class SUBRUBROS_ART : Tabla
    {//
        public Int16 NUMERO_ { get; set; } //NUMERO
        public string NOMBRE_ { get; set; } //NOMBRE
        public Int16 RUBRO_ { get; set; } //RUBRO
        /// <summary>
        /// Stored in the column created from sys.decimales and read back with NNDecimal. Changing
        /// its type means updating the property, the column type and the converter together.
        /// </summary>
        public decimal FACTOR_ { get; set; } //FACTOR
        public bool COMPUT_ { get; set; } //COMPUT
        public string FORMUL_ { get; set; } //FORMUL

		public override void SetTable() 
		{//
            Rows.Clear();//
            // NewRow uses the columns that Nueva added in the constructor, so this method depends
            // on that setup having run.
            DataRow r = NewRow();//
            r[sys.NUMERO_] = NUMERO_;//NUMERO 
            r[sys.NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 40);//NOMBRE 
            r[sys.RUBRO_] = RUBRO_;//RUBRO 
            r[sys.FACTOR_] = FACTOR_;//FACTOR 
            r[sys.COMPUT_] = COMPUT_;//COMPUT 
            // The limit of 250 matches FORMUL's MaxLength, just as 40 above matches NOMBRE's.
            r[sys.FORMUL_] = FuncionesComunes.Left(FORMUL_, 250);//FORMUL 

            Rows.Add(r);//
        }//
        public override void SetProperty(DataRow r) 
		{//
            try
            {//
                // A null argument falls back to Rows[0]. On an empty table, or if a conversion
                // throws, the catch ends the copy early, and any properties not yet assigned keep
                // their old values.
                if (r == null) r = Rows[0];//
                NUMERO_ = FuncionesComunes.NNInt16(r[sys.NUMERO_]); //NUMERO
                NOMBRE_ = FuncionesComunes.NNString(r[sys.NOMBRE_]); //NOMBRE
                RUBRO_ = FuncionesComunes.NNInt16(r[sys.RUBRO_]); //RUBRO
                FACTOR_ = FuncionesComunes.NNDecimal(r[sys.FACTOR_]); //FACTOR
                COMPUT_ = FuncionesComunes.NNBoolean(r[sys.COMPUT_]); //COMPUT
                FORMUL_ = FuncionesComunes.NNString(r[sys.FORMUL_]); //FORMUL
            }//
            catch (Exception) { }//
        }//
        #region Constructores
        public SUBRUBROS_ART(Entorno ENr)
            : base(ENr)
        {//
            Nueva();
        }//
        #endregion
        #region Metodos
        private void Nueva()
        {//
            this.TableName = sys.SUBRUBROS_ART;//
            DataColumn c;//
            // NUMERO is the only non-nullable column, and it becomes the single primary-key column
            // below.
            c = this.Columns.Add(sys.NUMERO_, Type.GetType(sys.int16));//NUMERO 
            c.Caption = @"Número";//
            c.AllowDBNull = false; //

            c = this.Columns.Add(sys.NOMBRE_, Type.GetType(sys.System_String));//NOMBRE  
            c.Caption = @"Descripcion";//
            c.MaxLength = 40;//
            this.NOMBRE_ = sys.Null;//

            c = this.Columns.Add(sys.RUBRO_, Type.GetType(sys.int16));//RUBRO 
            c.Caption = @"Rubro";//

            c = this.Columns.Add(sys.FACTOR_, Type.GetType(sys.decimales));//FACTOR
            c.Caption = @"Factor";//

            c = this.Columns.Add(sys.COMPUT_, Type.GetType(sys.boolean));//COMPUT 
            c.Caption = @"Computa";//

            c = this.Columns.Add(sys.FORMUL_, Type.GetType(sys.System_String));//FORMUL  
            c.Caption = @"Formula";//
            c.MaxLength = 250;//
            this.FORMUL_ = sys.Null;//
            DataColumn[] PrimaryKeyColumns = new DataColumn[1];//
            PrimaryKeyColumns[0] = Columns[sys.NUMERO_];//
            this.PrimaryKey = PrimaryKeyColumns; 
            // Tags RUBRO with the pair sys.Referencia / sys.NUMERO_. The tag is only attached here
            // and is not read anywhere in this class.
            Columns[sys.RUBRO_].ExtendedProperties.Add(sys.Referencia, sys.NUMERO_);//
        }//
        #endregion
    }////
}//
