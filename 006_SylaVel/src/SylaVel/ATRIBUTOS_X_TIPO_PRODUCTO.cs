/*
 * Assigns attributes to product types: two key columns, product type then attribute, form the
 * primary key of a one-row table mirrored by two properties. The constructor defines the schema,
 * and SetTable and SetProperty copy the pair in and out.
 */
using Comunes;
using System;
using a = SylaVel.Queries.AA0_GLOBALESv2;
using System.Data;

namespace SylaVel
{
    /// <summary>Atributos asignados a cada tipo de producto.</summary>
    public class ATRIBUTOS_X_TIPO_PRODUCTO : Tabla
    {
		#region Propiedades
		public Int16 TIPPRO_ 
		{ set; get; }
		public int ATRIBUTO_ 
		{ set; get; }
	    #endregion
        #region Metodos Basicos
        public override void SetTable()
        {
            this.Rows.Clear();
            // NewRow gives a row shaped by the columns from Nueva, but it is not part of the table
            // until the Add below.
            DataRow NewDatosRow = this.NewRow();
			NewDatosRow[a.ai.끣뀝()] = TIPPRO_;
			NewDatosRow[a.ai.끆뀨()] = ATRIBUTO_;
            this.Rows.Add(NewDatosRow);
        }
        public override void SetProperty(System.Data.DataRow r)
        {
            try
            {
                // When the table is empty and r is null, Rows[0] throws, and the catch leaves
                // TIPPRO_ and ATRIBUTO_ with their previous values.
                if (r == null) r = this.Rows[0];
				TIPPRO_ = FuncionesComunes.NNInt16(r[a.ai.끣뀝()]);
				ATRIBUTO_ = FuncionesComunes.NNInt32(r[a.ai.끆뀨()]);
			}
            catch (Exception) { }
        }
        #endregion
        #region Constructores

        public ATRIBUTOS_X_TIPO_PRODUCTO(SylaVel.Entorno ENr): base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {   
            #region Datos
            TableName = a.ai.끆뀒();

            DataColumn NewColumn;
            NewColumn = Columns.Add(a.ai.끣뀝(), System.Type.GetType(a.ai.뀧끕()));
            NewColumn.Caption = a.ai.끣끝();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.끆뀨(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.끆뀂();
            NewColumn.AllowDBNull = false;

            DataColumn[] NewPrimaryKeys = new DataColumn[2];
			NewPrimaryKeys[0] = Columns[a.ai.끣뀝()];
			NewPrimaryKeys[1] = Columns[a.ai.끆뀨()];
			this.PrimaryKey = NewPrimaryKeys;
            #endregion
			
            #region ExtendedProperties
            // These ExtendedProperties entries are set after PrimaryKey; they only tag the columns
            // and add no constraint.
            Columns[a.ai.끣뀝()].ExtendedProperties.Add(a.ai.뀣뀪(), a.ai.뀀());
			Columns[a.ai.끆뀨()].ExtendedProperties.Add(a.ai.끆뀣(), a.ai.뀀());
			#endregion
        }
        #endregion
    }
}
