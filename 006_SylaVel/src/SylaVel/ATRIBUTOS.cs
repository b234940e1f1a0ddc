/*
 * Maps a seven-field attribute record between properties and a one-row table keyed by its first
 * integer column. The constructor defines each column, its caption, its length limit and whether
 * it may be null, and gives the three string properties starting values. SetTable passes the
 * strings through FuncionesComunes.Left with the same lengths as the columns' MaxLength before
 * writing them. SetProperty converts each field back with a FuncionesComunes helper matched to the
 * property's type.
 */
using Comunes;
using System;
using a = SylaVel.Queries.AA0_GLOBALESv2;
using System.Data;

namespace SylaVel
{
    /// <summary>Tabla de atributos de los artÃ­culos.</summary>
    public class ATRIBUTOS : Tabla
    {
		#region Propiedades
		public int NUMERO_ 
		{ set; get; }
		public string NOMBRE_ 
		{ set; get; }
		public int TIPOCTRL_ 
		{ set; get; }
		public string VALDEF_ 
		{ set; get; }
		public bool ARTICU_ 
		{ set; get; }
		public bool ESMELI_ 
		{ set; get; }
		public string MELI_ID_ 
		{ set; get; }
	    #endregion
        #region Metodos Basicos
        public override void SetTable()
        {
            this.Rows.Clear();
            DataRow NewDatosRow = this.NewRow();
			NewDatosRow[a.ai.뀀()] = NUMERO_;
			// The 250 here must stay equal to the column's MaxLength of 250; assigning a longer
			// value to the row raises an ArgumentException.
			NewDatosRow[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 250);
			NewDatosRow[a.ai.뀣끙()] = TIPOCTRL_;
			NewDatosRow[a.ai.뀻뀀()] = FuncionesComunes.Left(VALDEF_, 4096);
			NewDatosRow[a.ai.뀣뀕()] = ARTICU_;
			NewDatosRow[a.ai.뀣뀙()] = ESMELI_;
			NewDatosRow[a.ai.끆꿹()] = FuncionesComunes.Left(MELI_ID_, 100);
            this.Rows.Add(NewDatosRow);
        }
        public override void SetProperty(System.Data.DataRow r)
        {
            try
            {
                // Every conversion runs inside one try block, so an exception on a later field
                // leaves the fields above it already updated.
                if (r == null) r = this.Rows[0];
				NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
				NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
				TIPOCTRL_ = FuncionesComunes.NNInt32(r[a.ai.뀣끙()]);
				VALDEF_ = FuncionesComunes.NNString(r[a.ai.뀻뀀()]);
				ARTICU_ = FuncionesComunes.NNBoolean(r[a.ai.뀣뀕()]);
				ESMELI_ = FuncionesComunes.NNBoolean(r[a.ai.뀣뀙()]);
				MELI_ID_ = FuncionesComunes.NNString(r[a.ai.끆꿹()]);
			}
            catch (Exception) { }
        }
        #endregion
        #region Constructores

        public ATRIBUTOS(SylaVel.Entorno ENr): base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {   
            #region Datos
            TableName = a.ai.끆뀻();

            DataColumn NewColumn;
            NewColumn = Columns.Add(a.ai.뀀(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.뀧끗();
            NewColumn.AllowDBNull = false;

			// This column and the others after it leave AllowDBNull at its default of true, so
			// only the number column is forced non-null.
			NewColumn = Columns.Add(a.ai.뀻뀙(), System.Type.GetType(a.ai.뀟끦()));
            NewColumn.Caption = a.ai.뀧끨();
            NewColumn.MaxLength = 250;
            // Gives NOMBRE_ a starting value from a.ai, so it is set before the first SetProperty
            // call.
            NOMBRE_ = a.ai.끣();

			NewColumn = Columns.Add(a.ai.뀣끙(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.뀾뀕();

			NewColumn = Columns.Add(a.ai.뀻뀀(), System.Type.GetType(a.ai.뀟끦()));
            NewColumn.Caption = a.ai.끆끮();
            NewColumn.MaxLength = 4096;
            VALDEF_ = a.ai.끣();

			NewColumn = Columns.Add(a.ai.뀣뀕(), System.Type.GetType(a.ai.뀌꿾()));
            NewColumn.Caption = a.ai.끆뀟();
            
			NewColumn = Columns.Add(a.ai.뀣뀙(), System.Type.GetType(a.ai.뀌꿾()));
            NewColumn.Caption = a.ai.끆꿿();
            
			NewColumn = Columns.Add(a.ai.끆꿹(), System.Type.GetType(a.ai.뀟끦()));
            NewColumn.Caption = a.ai.끆뀧();
            NewColumn.MaxLength = 100;
            MELI_ID_ = a.ai.끣();

            DataColumn[] NewPrimaryKeys = new DataColumn[1];
			NewPrimaryKeys[0] = Columns[a.ai.뀀()];
			this.PrimaryKey = NewPrimaryKeys;
            #endregion
			
            #region ExtendedProperties
            Columns[a.ai.뀣끙()].ExtendedProperties.Add(a.ai.끆뀾(), a.ai.뀀());
			#endregion
        }
        #endregion
    }
}
