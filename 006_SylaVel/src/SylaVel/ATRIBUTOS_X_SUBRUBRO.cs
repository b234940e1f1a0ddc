/*
 * Links an attribute to a subrubro through two key properties held in a one-row table, with no
 * other data. Both columns are non-null and together form the primary key. SetTable writes the
 * pair as the only row and SetProperty loads it back.
 */
using Comunes;
using System;
using a = SylaVel.Queries.AA0_GLOBALESv2;
using System.Data;

namespace SylaVel
{
    /// <summary>Atributos asignados a cada subrubro.</summary>
    public class ATRIBUTOS_X_SUBRUBRO : Tabla
    {
		#region Propiedades
		public Int16 SUBRUBRO_ 
		{ set; get; }
		public int ATRIBUTO_ 
		{ set; get; }
	    #endregion
        #region Metodos Basicos
        public override void SetTable()
        {
            // The table keeps only the row built here; earlier rows are dropped, not merged.
            this.Rows.Clear();
            DataRow NewDatosRow = this.NewRow();
			NewDatosRow[a.ai.끆끌()] = SUBRUBRO_;
			NewDatosRow[a.ai.끆뀨()] = ATRIBUTO_;
            this.Rows.Add(NewDatosRow);
        }
        public override void SetProperty(System.Data.DataRow r)
        {
            try
            {
                // SUBRUBRO_ goes through NNInt16 and ATRIBUTO_ through NNInt32, matching the Int16
                // and int property types.
                if (r == null) r = this.Rows[0];
				SUBRUBRO_ = FuncionesComunes.NNInt16(r[a.ai.끆끌()]);
				ATRIBUTO_ = FuncionesComunes.NNInt32(r[a.ai.끆뀨()]);
			}
            catch (Exception) { }
        }
        #endregion
        #region Constructores

        public ATRIBUTOS_X_SUBRUBRO(SylaVel.Entorno ENr): base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {   
            #region Datos
            TableName = a.ai.끆꿸();

            DataColumn NewColumn;
            NewColumn = Columns.Add(a.ai.끆끌(), System.Type.GetType(a.ai.뀧끕()));
            NewColumn.Caption = a.ai.끆뀲();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.끆뀨(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.끆뀂();
            NewColumn.AllowDBNull = false;

            DataColumn[] NewPrimaryKeys = new DataColumn[2];
			NewPrimaryKeys[0] = Columns[a.ai.끆끌()];
			NewPrimaryKeys[1] = Columns[a.ai.끆뀨()];
			this.PrimaryKey = NewPrimaryKeys;
            #endregion
			
            #region ExtendedProperties
            Columns[a.ai.끆뀨()].ExtendedProperties.Add(a.ai.끆뀣(), a.ai.뀀());
			// The subrubro column's entry uses its own key, distinct from the one on the attribute
			// column.
			Columns[a.ai.끆끌()].ExtendedProperties.Add(a.ai.뀣뀒(), a.ai.뀀());
			#endregion
        }
        #endregion
    }
}
