/*
 * Holds one link record of four integer keys as properties and mirrors it into a one-row table
 * whose schema is built in the constructor. SetTable copies the four properties into a new row,
 * and SetProperty reads them back from a given row or, when passed null, from the table's first
 * row. All four columns together form the primary key, so only the whole combination identifies a
 * record; no single column is unique alone.
 */
using Comunes;
using System;
using a = SylaVel.Queries.AA0_GLOBALESv2;
using System.Data;

namespace SylaVel
{
    /// <summary>VÃ­nculos Asiento Contable con BancosMovimientos y otras</summary>
    public class ASIXMOVBAN : Tabla
    {
		#region Propiedades
		public int ASIENT_ 
		{ set; get; }
		public Int16 MOVBAN_ 
		{ set; get; }
		public int ASIBAN_ 
		{ set; get; }
		public Int16 REGBAN_ 
		{ set; get; }
	    #endregion
        #region Metodos Basicos
        public override void SetTable()
        {
            // Clearing first keeps the table at one row; adding a second row with the same four
            // key values would raise a constraint error.
            this.Rows.Clear();
            DataRow NewDatosRow = this.NewRow();
			NewDatosRow[a.ai.뀣뀶()] = ASIENT_;
			NewDatosRow[a.ai.뀣끓()] = MOVBAN_;
			NewDatosRow[a.ai.뀣뀓()] = ASIBAN_;
			NewDatosRow[a.ai.뀣끁()] = REGBAN_;
            this.Rows.Add(NewDatosRow);
        }
        public override void SetProperty(System.Data.DataRow r)
        {
            try
            {
                // A null row means the first row; on an empty table Rows[0] throws, and the catch
                // below leaves every property as it was.
                if (r == null) r = this.Rows[0];
				ASIENT_ = FuncionesComunes.NNInt32(r[a.ai.뀣뀶()]);
				MOVBAN_ = FuncionesComunes.NNInt16(r[a.ai.뀣끓()]);
				ASIBAN_ = FuncionesComunes.NNInt32(r[a.ai.뀣뀓()]);
				REGBAN_ = FuncionesComunes.NNInt16(r[a.ai.뀣끁()]);
			}
            catch (Exception) { }
        }
        #endregion
        #region Constructores

        public ASIXMOVBAN(SylaVel.Entorno ENr): base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {   
            #region Datos
            TableName = a.ai.뀣뀞();

            DataColumn NewColumn;
            NewColumn = Columns.Add(a.ai.뀣뀶(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.뀾뀭();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.뀣끓(), System.Type.GetType(a.ai.뀧끕()));
            NewColumn.Caption = a.ai.뀣뀉();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.뀣뀓(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.뀣꿾();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.뀣끁(), System.Type.GetType(a.ai.뀧끕()));
            NewColumn.Caption = a.ai.뀣뀜();
            NewColumn.AllowDBNull = false;

            // The array is sized to the four key columns; each slot must be filled before it is
            // assigned to PrimaryKey.
            DataColumn[] NewPrimaryKeys = new DataColumn[4];
			NewPrimaryKeys[0] = Columns[a.ai.뀣뀶()];
			NewPrimaryKeys[1] = Columns[a.ai.뀣끓()];
			NewPrimaryKeys[2] = Columns[a.ai.뀣뀓()];
			NewPrimaryKeys[3] = Columns[a.ai.뀣끁()];
			this.PrimaryKey = NewPrimaryKeys;
            #endregion
			
            #region ExtendedProperties
            Columns[a.ai.뀣뀶()].ExtendedProperties.Add(a.ai.뀣끚(), a.ai.뀀());
			Columns[a.ai.뀣끓()].ExtendedProperties.Add(a.ai.뀣끈(), a.ai.뀀());
			// The value stored here is the same a.ai string used as the first column's name.
			Columns[a.ai.뀣뀓()].ExtendedProperties.Add(a.ai.뀣끈(), a.ai.뀣뀶());
			Columns[a.ai.뀣끁()].ExtendedProperties.Add(a.ai.뀣끈(), a.ai.뀣끧());
			#endregion
        }
        #endregion
    }
}
