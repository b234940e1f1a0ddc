/*
 * Stores one decimal value for each pair of account and MARCA numbers in a one-row table keyed by
 * that pair. The constructor builds three columns, with the two key columns non-null. SetTable
 * writes the properties as one row and SetProperty reads them back.
 */
using Comunes;
using System;
using a = SylaVel.Queries.AA0_GLOBALESv2;
using System.Data;

namespace SylaVel
{
    /// <summary>Beneficios de las Marcas (se configura en el Analitico de Cuentas contables).</summary>
    public class BENEFICIO_X_MARCA : Tabla
    {
		#region Propiedades
		public int CUENTA_ 
		{ set; get; }
		public int MARCA_ 
		{ set; get; }
		public decimal BENEFI_ 
		{ set; get; }
	    #endregion
        #region Metodos Basicos
        public override void SetTable()
        {
            this.Rows.Clear();
            DataRow NewDatosRow = this.NewRow();
			NewDatosRow[a.ai.끆꿼()] = CUENTA_;
			NewDatosRow[a.ai.뀾뀋()] = MARCA_;
			// BENEFI_ goes in unchanged; rows read back may have DBNull in this column, since it
			// is not marked non-null.
			NewDatosRow[a.ai.끆뀚()] = BENEFI_;
            this.Rows.Add(NewDatosRow);
        }
        public override void SetProperty(System.Data.DataRow r)
        {
            try
            {
                // If r is null, the table's first row is used; a missing row throws, and the catch
                // keeps the old values.
                if (r == null) r = this.Rows[0];
				CUENTA_ = FuncionesComunes.NNInt32(r[a.ai.끆꿼()]);
				MARCA_ = FuncionesComunes.NNInt32(r[a.ai.뀾뀋()]);
				BENEFI_ = FuncionesComunes.NNDecimal(r[a.ai.끆뀚()]);
			}
            catch (Exception) { }
        }
        #endregion
        #region Constructores

        public BENEFICIO_X_MARCA(SylaVel.Entorno ENr): base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {   
            #region Datos
            TableName = a.ai.끆뀏();

            DataColumn NewColumn;
            NewColumn = Columns.Add(a.ai.끆꿼(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.끆끊();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.뀾뀋(), System.Type.GetType(a.ai.끮끥()));
            NewColumn.Caption = a.ai.뀾꿶();
            NewColumn.AllowDBNull = false;

			NewColumn = Columns.Add(a.ai.끆뀚(), System.Type.GetType(a.ai.뀻끬()));
            NewColumn.Caption = a.ai.끆끀();

            DataColumn[] NewPrimaryKeys = new DataColumn[2];
			NewPrimaryKeys[0] = Columns[a.ai.끆꿼()];
			NewPrimaryKeys[1] = Columns[a.ai.뀾뀋()];
			this.PrimaryKey = NewPrimaryKeys;
            #endregion
			
            #region ExtendedProperties
            // Same key and value as the account column in BANCOS, so both account columns carry
            // identical tags.
            Columns[a.ai.끆꿼()].ExtendedProperties.Add(a.ai.뀣뀢(), a.ai.뀻뀴());
			Columns[a.ai.뀾뀋()].ExtendedProperties.Add(a.ai.끆꿽(), a.ai.뀀());
			#endregion
        }
        #endregion
    }
}
