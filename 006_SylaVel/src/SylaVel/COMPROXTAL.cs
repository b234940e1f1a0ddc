/*
 * Applies the same one-row pattern to three fields: the constructor builds the schema, SetTable
 * writes the properties into a single fresh row, and SetProperty reads a row back. Any exception
 * in SetProperty is swallowed.
 */
namespace SylaVel
{
using Comunes;
using System;
using System.Data;

	public class COMPROXTAL : SylaVel.Tabla
	{
		public string COMPRO_ { get; set; }
		public short TALONA_ { get; set; }
		public string LETRA_ { get; set; }
			
		public override void SetTable()
		{
			Rows.Clear(); DataRow nr = this.NewRow();
			nr[a.ai.뀍()] = Comunes.FuncionesComunes.Left(COMPRO_,3);
			nr[a.ai.끬()] = TALONA_;
			nr[a.ai.뀙()] = Comunes.FuncionesComunes.Left(LETRA_,1);
			Rows.Add(nr);
		}		

		/// <summary>
		/// Si no se tiene una fila en particular se hace con el row[0].
		/// </summary>
		public override void SetProperty(DataRow r)
		{
			try
			{
				// When r is null and the table is empty, the exception is caught and the
				// properties stay as they were.
				if (r == null)
					r = Rows[0];
				COMPRO_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀍()]);
				TALONA_ = Comunes.FuncionesComunes.NNInt16(r[a.ai.끬()]);
				LETRA_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀙()]);
			}
			catch (Exception ) {}
		}

		public COMPROXTAL(Entorno ENr)
		:base(ENr)
		{
			Nueva();
		}

		private void Nueva()
		{
			TableName = a.ai.끄꿿();
		
			DataColumn c = Columns.Add(a.ai.뀍(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.끆끯(); c.MaxLength = 3;
			this.COMPRO_= a.ai.끣();c.AllowDBNull = false;

			c = Columns.Add(a.ai.끬(), Type.GetType(a.ai.뀧끕()));
			c.Caption = a.ai.끄뀧();c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀙(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.끆뀞(); c.MaxLength = 1;
			this.LETRA_= a.ai.끣();c.AllowDBNull = false;

			// The key spans COMPRO_ and TALONA_, so one COMPRO_ may appear in several rows with
			// different TALONA_ values. LETRA_ is not part of the key.
			System.Data.DataColumn[] PrimaryKeyColumns = new System.Data.DataColumn[2];
			PrimaryKeyColumns[0] = Columns[a.ai.뀍()];
			PrimaryKeyColumns[1] = Columns[a.ai.끬()];
			PrimaryKey = PrimaryKeyColumns;

			// The value stored on COMPRO_'s column is the same call that names the key column of
			// COMPROBANTES. The value on TALONA_ is the one COMPROBANTES stores on its TIPO_
			// column.
			Columns[a.ai.뀍()].ExtendedProperties.Add(a.ai.끆뀯(), a.ai.뀃());
			Columns[a.ai.끬()].ExtendedProperties.Add(a.ai.끄뀾(), a.ai.뀀());
		}		

	}
}
