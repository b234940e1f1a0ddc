/*
 * Keeps one option for an attribute: a number key, the attribute number it belongs to, and a text
 * value of up to 250 characters. SetTable pushes the properties into the single row and
 * SetProperty pulls them back. The schema is fixed once by the constructor.
 */
using Comunes;
using System;
using a = SylaVel.Queries.AA0_GLOBALESv2;
using System.Data;

namespace SylaVel
{
    /// <summary>Opciones de los atributos de artÃ­culos.</summary>
    public class ATRIBUTOS_OPCIONES : Tabla
    {
		#region Propiedades
		public int NUMERO_ 
		{ set; get; }
		public int ATRIBUTO_ 
		{ set; get; }
		public string VALOR_ 
		{ set; get; }
	    #endregion
        #region Metodos Basicos
        public override void SetTable()
        {
            this.Rows.Clear();
            DataRow NewDatosRow = this.NewRow();
			NewDatosRow[a.ai.뀀()] = NUMERO_;
			NewDatosRow[a.ai.끆뀨()] = ATRIBUTO_;
			// Cut to 250 to match the MaxLength set on the value column.
			NewDatosRow[a.ai.뀴()] = FuncionesComunes.Left(VALOR_, 250);
            this.Rows.Add(NewDatosRow);
        }
        public override void SetProperty(System.Data.DataRow r)
        {
            try
            {
                // Null means read the table's own first row, which must exist; otherwise the
                // swallowed exception leaves every property unchanged.
                if (r == null) r = this.Rows[0];
				NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
				ATRIBUTO_ = FuncionesComunes.NNInt32(r[a.ai.끆뀨()]);
				VALOR_ = FuncionesComunes.NNString(r[a.ai.뀴()]);
			}
            catch (Exception) { }
        }
        #endregion
        #region Constructores

        public ATRIBUTOS_OPCIONES(SylaVel.Entorno ENr): base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {   
            #region Datos
            TableName = a.ai.뀧끲();

            DataColumn NewColumn;
            NewColumn = Columns.Add(a.ai.뀀(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.뀧끗();
            NewColumn.AllowDBNull = false;

			// Unlike the number column, this one is not marked non-null and is not in the primary
			// key, so several options can share one attribute number.
			NewColumn = Columns.Add(a.ai.끆뀨(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.끆뀂();

			NewColumn = Columns.Add(a.ai.뀴(), System.Type.GetType(a.ai.뀟끦()));
            NewColumn.Caption = a.ai.끆뀌();
            NewColumn.MaxLength = 250;
            VALOR_ = a.ai.끣();

            DataColumn[] NewPrimaryKeys = new DataColumn[1];
			NewPrimaryKeys[0] = Columns[a.ai.뀀()];
			this.PrimaryKey = NewPrimaryKeys;
            #endregion
			
            #region ExtendedProperties
            Columns[a.ai.끆뀨()].ExtendedProperties.Add(a.ai.끆뀣(), a.ai.뀀());
			#endregion
        }
        #endregion
    }
}
