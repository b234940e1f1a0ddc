/*
 * Holds a number-and-name pair in a one-row table keyed by the number, copying between the
 * properties and the row with SetTable and SetProperty.
 */
using Comunes;
using System;
using a = SylaVel.Queries.AA0_GLOBALESv2;
using System.Data;

namespace SylaVel
{
    /// <summary>Tipos de atributo de artÃ­culo.</summary>
    public class ATRIBUTOS_TIPOS : Tabla
    {
		#region Propiedades
		public int NUMERO_ 
		{ set; get; }
		public string NOMBRE_ 
		{ set; get; }
	    #endregion
        #region Metodos Basicos
        public override void SetTable()
        {
            this.Rows.Clear();
            DataRow NewDatosRow = this.NewRow();
			NewDatosRow[a.ai.뀀()] = NUMERO_;
			// Passed through Left with 40, the column's MaxLength; changing one number without the
			// other makes long names fail on assignment.
			NewDatosRow[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 40);
            this.Rows.Add(NewDatosRow);
        }
        public override void SetProperty(System.Data.DataRow r)
        {
            try
            {
                if (r == null) r = this.Rows[0];
				NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
				NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
			}
            catch (Exception) { }
        }
        #endregion
        #region Constructores

        /// <summary>
        /// Building the schema at construction lets SetTable and SetProperty look up columns by
        /// name right away.
        /// </summary>
        public ATRIBUTOS_TIPOS(SylaVel.Entorno ENr): base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {   
            #region Datos
            TableName = a.ai.끆끆();

            DataColumn NewColumn;
            NewColumn = Columns.Add(a.ai.뀀(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.뀧끗();
            NewColumn.AllowDBNull = false;

			// The name column may hold DBNull, since only the number column sets AllowDBNull
			// false.
			NewColumn = Columns.Add(a.ai.뀻뀙(), System.Type.GetType(a.ai.뀟끦()));
            NewColumn.Caption = a.ai.뀧끨();
            NewColumn.MaxLength = 40;
            NOMBRE_ = a.ai.끣();

            DataColumn[] NewPrimaryKeys = new DataColumn[1];
			NewPrimaryKeys[0] = Columns[a.ai.뀀()];
			this.PrimaryKey = NewPrimaryKeys;
            #endregion
			
            #region ExtendedProperties
			#endregion
        }
        #endregion
    }
}
