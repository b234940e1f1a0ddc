/*
 * Records that an attribute is assigned to a rubro, as a pair of keys with no other data. SetTable
 * turns the two properties into the table's only row and SetProperty reads them back. Together the
 * pair is the primary key, so each assignment can appear only once in the table.
 */
using Comunes;
using System;
using a = SylaVel.Queries.AA0_GLOBALESv2;
using System.Data;

namespace SylaVel
{
    /// <summary>Atributos asignados a cada rubro.</summary>
    public class ATRIBUTOS_X_RUBRO : Tabla
    {
		#region Propiedades
		public Int16 RUBRO_ 
		{ set; get; }
		public int ATRIBUTO_ 
		{ set; get; }
	    #endregion
        #region Metodos Basicos
        public override void SetTable()
        {
            this.Rows.Clear();
            DataRow NewDatosRow = this.NewRow();
			NewDatosRow[a.ai.끆뀤()] = RUBRO_;
			NewDatosRow[a.ai.끆뀨()] = ATRIBUTO_;
            this.Rows.Add(NewDatosRow);
        }
        public override void SetProperty(System.Data.DataRow r)
        {
            try
            {
                // Falls back to the first row only when r is null; a row from another table must
                // still contain both column names, or the lookup throws inside the try.
                if (r == null) r = this.Rows[0];
				RUBRO_ = FuncionesComunes.NNInt16(r[a.ai.끆뀤()]);
				ATRIBUTO_ = FuncionesComunes.NNInt32(r[a.ai.끆뀨()]);
			}
            catch (Exception) { }
        }
        #endregion
        #region Constructores

        public ATRIBUTOS_X_RUBRO(SylaVel.Entorno ENr): base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {   
            #region Datos
            TableName = a.ai.끆끄();

            DataColumn NewColumn;
            NewColumn = Columns.Add(a.ai.끆뀤(), System.Type.GetType(a.ai.뀧끕()));
            NewColumn.Caption = a.ai.뀨끠();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.끆뀨(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.끆뀂();
            NewColumn.AllowDBNull = false;

            DataColumn[] NewPrimaryKeys = new DataColumn[2];
			NewPrimaryKeys[0] = Columns[a.ai.끆뀤()];
			NewPrimaryKeys[1] = Columns[a.ai.끆뀨()];
			this.PrimaryKey = NewPrimaryKeys;
            #endregion
			
            #region ExtendedProperties
            Columns[a.ai.끆뀨()].ExtendedProperties.Add(a.ai.끆뀣(), a.ai.뀀());
			// Both key columns carry an ExtendedProperties entry, under different keys but with
			// the same a.ai value.
			Columns[a.ai.끆뀤()].ExtendedProperties.Add(a.ai.끆끞(), a.ai.뀀());
			#endregion
        }
        #endregion
    }
}
