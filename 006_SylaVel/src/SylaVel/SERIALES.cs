/*
 * Defines the in-memory schema for serial-number records and copies data between its single row
 * and typed properties. The constructor runs Nueva, which names the table and adds eleven columns
 * with captions, length limits and nullability rules. Nueva also makes NUMINT the primary key and
 * attaches extended-property tags. SetTable and SetProperty mirror each other: SetTable turns the
 * current property values into the table's only row, and SetProperty reads a row, or the first
 * row, back into the properties. Both depend on the columns Nueva created, since every access goes
 * by column name.
 */
using System;
using System.Data;
using Comunes;
using Dapper;
using SqlKata;
namespace SylaVel
{
    public partial class SERIALES : Tabla
    {//
        /// <summary>
        /// Key value. Nueva makes its column non-nullable and tags it with an identity extended
        /// property. SetTable always writes it, and writes 0 when it was never assigned.
        /// </summary>
        public int NUMINT_ { get; set; } //NUMINT
        public string SERIAL_ { get; set; } //SERIAL
        public string CODART_ { get; set; } //CODART
        public int PROVEE_ { get; set; } //PROVEE
        public Int16 GTACOM_ { get; set; } //GTACOM
        public Int16 GTAVTA_ { get; set; } //GTAVTA
        public bool ESLOTE_ { get; set; } //ESLOTE
        public string LOTE_ { get; set; } //LOTE
        /// <summary>
        /// Because this is non-nullable, SetTable always writes a date, and writes the DateTime
        /// default when the property was never assigned.
        /// </summary>
        public DateTime FECVEN_ { get; set; } //FECVEN
        public string GTIN_ { get; set; } //GTIN
        public string SERART_ { get; set; } //SERART

		public override void SetTable() 
		{//
            // Clearing first means each call leaves exactly the row built here, so calling it
            // twice replaces the row rather than adding a second one.
            Rows.Clear();//
            DataRow r = NewRow();//
            r[sys.NUMINT_] = NUMINT_;//NUMINT 
            // Each length passed to Left equals the MaxLength that Nueva gives the same column:
            // 100 for SERIAL, 20 for CODART and 40 for LOTE, GTIN and SERART. If a column is
            // widened in Nueva but left at 40 here, the extra length is never used, so change both
            // places together.
            r[sys.SERIAL_] = FuncionesComunes.Left(SERIAL_, 100);//SERIAL 
            r[sys.CODART_] = FuncionesComunes.Left(CODART_, 20);//CODART 
            r[sys.PROVEE_] = PROVEE_;//PROVEE 
            r[sys.GTACOM_] = GTACOM_;//GTACOM 
            r[sys.GTAVTA_] = GTAVTA_;//GTAVTA 
            r[sys.ESLOTE_] = ESLOTE_;//ESLOTE 
            r[sys.LOTE_] = FuncionesComunes.Left(LOTE_, 40);//LOTE 
            r[sys.FECVEN_] = FECVEN_;//FECVEN 
            r[sys.GTIN_] = FuncionesComunes.Left(GTIN_, 40);//GTIN 
            r[sys.SERART_] = FuncionesComunes.Left(SERART_, 40);//SERART 

            Rows.Add(r);//
        }//
        public override void SetProperty(DataRow r) 
		{//
            // If any conversion below throws, the catch stops the copy. Properties assigned before
            // the failure keep their new values and later ones keep their old values.
            try
            {//
                // A null argument falls back to the first row. On an empty table, Rows[0] throws,
                // the catch swallows it, and every property stays unchanged.
                if (r == null) r = Rows[0];//
                NUMINT_ = FuncionesComunes.NNInt32(r[sys.NUMINT_]); //NUMINT
                SERIAL_ = FuncionesComunes.NNString(r[sys.SERIAL_]); //SERIAL
                CODART_ = FuncionesComunes.NNString(r[sys.CODART_]); //CODART
                PROVEE_ = FuncionesComunes.NNInt32(r[sys.PROVEE_]); //PROVEE
                GTACOM_ = FuncionesComunes.NNInt16(r[sys.GTACOM_]); //GTACOM
                GTAVTA_ = FuncionesComunes.NNInt16(r[sys.GTAVTA_]); //GTAVTA
                ESLOTE_ = FuncionesComunes.NNBoolean(r[sys.ESLOTE_]); //ESLOTE
                LOTE_ = FuncionesComunes.NNString(r[sys.LOTE_]); //LOTE
                FECVEN_ = FuncionesComunes.NNDateTime(r[sys.FECVEN_]); //FECVEN
                GTIN_ = FuncionesComunes.NNString(r[sys.GTIN_]); //GTIN
                SERART_ = FuncionesComunes.NNString(r[sys.SERART_]); //SERART
            }//
            catch (Exception) { }//
        }//
        #region Constructores
        public SERIALES(Entorno ENr)
            : base(ENr)
        {//
            Nueva();
        }//
        #endregion
        #region Metodos
        private void Nueva()
        {//
            this.TableName = sys.SERIALES;//
            DataColumn c;//
            // The columns must exist before the PrimaryKey array and the extended-property lines
            // at the end look them up by name.
            c = this.Columns.Add(sys.NUMINT_, Type.GetType(sys.int32));//NUMINT
            c.Caption = @"Nro Interno";//
            c.AllowDBNull = false; //
            Columns[sys.NUMINT_].ExtendedProperties.Add(sys.PrimariKey, sys.Identity);//


            c = this.Columns.Add(sys.SERIAL_, Type.GetType(sys.System_String));//SERIAL  
            c.Caption = @"Serial";//
            c.MaxLength = 100;//
            // String properties take their starting value from sys.Null here. Value-type
            // properties keep their C# defaults.
            this.SERIAL_ = sys.Null;//

            c = this.Columns.Add(sys.CODART_, Type.GetType(sys.System_String));//CODART  
            c.Caption = @"Articulo";//
            c.MaxLength = 20;//
            this.CODART_ = sys.Null;//

            c = this.Columns.Add(sys.PROVEE_, Type.GetType(sys.int32));//PROVEE 
            c.Caption = @"Proveedor";//

            c = this.Columns.Add(sys.GTACOM_, Type.GetType(sys.int16));//GTACOM 
            c.Caption = @"Gt. Compra";//

            c = this.Columns.Add(sys.GTAVTA_, Type.GetType(sys.int16));//GTAVTA 
            c.Caption = @"Gt. Venta";//

            c = this.Columns.Add(sys.ESLOTE_, Type.GetType(sys.boolean));//ESLOTE 
            c.Caption = @"Es Lote";//

            c = this.Columns.Add(sys.LOTE_, Type.GetType(sys.System_String));//LOTE  
            c.Caption = @"Lote";//
            c.MaxLength = 40;//
            this.LOTE_ = sys.Null;//

            c = this.Columns.Add(sys.FECVEN_, Type.GetType(sys.DateTime));//FECVEN 
            c.Caption = @"Fec. Vencimiento";//

            c = this.Columns.Add(sys.GTIN_, Type.GetType(sys.System_String));//GTIN  
            c.Caption = @"GTIN";//
            c.MaxLength = 40;//
            this.GTIN_ = sys.Null;//

            c = this.Columns.Add(sys.SERART_, Type.GetType(sys.System_String));//SERART  
            c.Caption = @"Serial Arte";//
            c.MaxLength = 40;//
            this.SERART_ = sys.Null;//

            DataColumn[] PrimaryKeyColumns = new DataColumn[1];//
            PrimaryKeyColumns[0] = Columns[sys.NUMINT_];//
            this.PrimaryKey = PrimaryKeyColumns; 
            // Tags CODART with the pair sys.ARTICULOS / sys.CODIGO_ and PROVEE with the pair
            // sys.PROVEEDORES / sys.NUMINT_. This class only sets these tags and never reads them.
            Columns[sys.CODART_].ExtendedProperties.Add(sys.ARTICULOS, sys.CODIGO_);//
            Columns[sys.PROVEE_].ExtendedProperties.Add(sys.PROVEEDORES, sys.NUMINT_);//
        }//
        #endregion
    }////
}//
