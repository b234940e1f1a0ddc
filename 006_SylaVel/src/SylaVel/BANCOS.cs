/*
 * Holds one bank record (number, name and account) as properties mirrored into a one-row table
 * keyed by the Int16 number. The constructor builds all three columns as non-null. SetTable writes
 * the name through Left with 40, and SetProperty reads the three values back.
 */
using Comunes;
using System;
using a = SylaVel.Queries.AA0_GLOBALESv2;
using System.Data;

namespace SylaVel
{
    /// <summary>Bancos disponibles.</summary>
    public class BANCOS : Tabla
    {
		#region Propiedades
		public Int16 NUMERO_ 
		{ set; get; }
		public string NOMBRE_ 
		{ set; get; }
		/// <summary>
		/// Stored as an int in the account column, while the table's key, NUMERO_, is Int16.
		/// </summary>
		public int CUENTA_ 
		{ set; get; }
	    #endregion
        #region Metodos Basicos
        public override void SetTable()
        {
            this.Rows.Clear();
            DataRow NewDatosRow = this.NewRow();
			NewDatosRow[a.ai.뀀()] = NUMERO_;
			// The 40 equals the MaxLength of the name column, so a longer name is cut before it
			// reaches the row.
			NewDatosRow[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 40);
			NewDatosRow[a.ai.끆꿼()] = CUENTA_;
            this.Rows.Add(NewDatosRow);
        }
        public override void SetProperty(System.Data.DataRow r)
        {
            try
            {
                if (r == null) r = this.Rows[0];
				NUMERO_ = FuncionesComunes.NNInt16(r[a.ai.뀀()]);
				NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
				CUENTA_ = FuncionesComunes.NNInt32(r[a.ai.끆꿼()]);
			}
            catch (Exception) { }
        }
        #endregion
        #region Constructores

        public BANCOS(SylaVel.Entorno ENr): base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {   
            #region Datos
            TableName = a.ai.끆끉();

            DataColumn NewColumn;
            NewColumn = Columns.Add(a.ai.뀀(), System.Type.GetType(a.ai.뀧끕()));
            NewColumn.Caption = a.ai.뀧끗();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.뀻뀙(), System.Type.GetType(a.ai.뀟끦()));
            NewColumn.Caption = a.ai.뀧끨();
            NewColumn.MaxLength = 40;
            NOMBRE_ = a.ai.끣();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.끆꿼(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.끆끊();
            NewColumn.AllowDBNull = false;

            DataColumn[] NewPrimaryKeys = new DataColumn[1];
			NewPrimaryKeys[0] = Columns[a.ai.뀀()];
			this.PrimaryKey = NewPrimaryKeys;
            #endregion
			
            #region ExtendedProperties
            // The account column gets an ExtendedProperties entry; BENEFICIO_X_MARCA puts the same
            // key and value on its own account column.
            Columns[a.ai.끆꿼()].ExtendedProperties.Add(a.ai.뀣뀢(), a.ai.뀻뀴());
			#endregion
        }
        #endregion
    }
}
