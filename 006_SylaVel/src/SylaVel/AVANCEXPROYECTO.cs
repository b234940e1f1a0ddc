/*
 * Keeps one decimal value for each pair of project number and article code, in a one-row table
 * whose primary key is that pair. SetTable writes PORCEN_ unchanged and the code cut to 20
 * characters, and SetProperty reads all three back through FuncionesComunes. No ExtendedProperties
 * entries are added.
 */
using Comunes;
using System;
using a = SylaVel.Queries.AA0_GLOBALESv2;
using System.Data;

namespace SylaVel
{
    /// <summary>Avance obtenido por cada art&#237;culo en el Nro de proyecto.</summary>
    public class AVANCEXPROYECTO : Tabla
    {
		#region Propiedades
		public int PROYEC_ 
		{ set; get; }
		public string CODART_ 
		{ set; get; }
		public decimal PORCEN_ 
		{ set; get; }
	    #endregion
        #region Metodos Basicos
        public override void SetTable()
        {
            this.Rows.Clear();
            DataRow NewDatosRow = this.NewRow();
			NewDatosRow[a.ai.끆뀘()] = PROYEC_;
			NewDatosRow[a.ai.뀭뀚()] = FuncionesComunes.Left(CODART_, 20);
			// The decimal goes into the row as is; no rounding happens here.
			NewDatosRow[a.ai.뀭끀()] = PORCEN_;
            this.Rows.Add(NewDatosRow);
        }
        public override void SetProperty(System.Data.DataRow r)
        {
            try
            {
                // With a null argument the table's first row is read; on an empty table this
                // throws and is caught, leaving the properties unchanged.
                if (r == null) r = this.Rows[0];
				PROYEC_ = FuncionesComunes.NNInt32(r[a.ai.끆뀘()]);
				CODART_ = FuncionesComunes.NNString(r[a.ai.뀭뀚()]);
				PORCEN_ = FuncionesComunes.NNDecimal(r[a.ai.뀭끀()]);
			}
            catch (Exception) { }
        }
        #endregion
        #region Constructores

        public AVANCEXPROYECTO(SylaVel.Entorno ENr): base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {   
            #region Datos
            TableName = a.ai.끆끃();

            DataColumn NewColumn;
            NewColumn = Columns.Add(a.ai.끆뀘(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.끆끐();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.뀭뀚(), System.Type.GetType(a.ai.뀟끦()));
            NewColumn.Caption = a.ai.뀨뀂();
            NewColumn.MaxLength = 20;
            CODART_ = a.ai.끣();
            NewColumn.AllowDBNull = false;

			// The decimal column may hold DBNull, since only the two key columns set AllowDBNull
			// false.
			NewColumn = Columns.Add(a.ai.뀭끀(), System.Type.GetType(a.ai.뀻끬()));
            NewColumn.Caption = a.ai.끆뀥();

            DataColumn[] NewPrimaryKeys = new DataColumn[2];
			NewPrimaryKeys[0] = Columns[a.ai.끆뀘()];
			NewPrimaryKeys[1] = Columns[a.ai.뀭뀚()];
			this.PrimaryKey = NewPrimaryKeys;
            #endregion
			
            #region ExtendedProperties
			#endregion
        }
        #endregion
    }
}
