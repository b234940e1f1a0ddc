/*
 * Maps an activity number and name onto a one-row DataTable whose schema the constructor builds
 * through Nueva. SetTable copies the two properties into a fresh row, and SetProperty copies a
 * given row, or the first row, back into them. The columns must exist before either call, which is
 * why Nueva runs in the constructor.
 */
using System;
using System.Data;

using Comunes;


namespace SylaVel
{
	public class ACTIVIDADES: Tabla 
	{
		public		short 					NUMERO_			{get;set;}
		public		string					NOMBRE_			{get;set;}

		public override void SetTable()
		{
			// Clearing first leaves exactly one row after the add, so the single-column primary
			// key can never see a duplicate value.
			Rows.Clear();
			
			DataRow dr = NewRow();

			dr[a.ai.뀀()] = NUMERO_;
			// Left is given 40, the same width Nueva sets as MaxLength, because a DataColumn
			// rejects strings longer than its MaxLength.
			dr[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 40);
			Rows.Add(dr);
		}
		public override void SetProperty(DataRow r)
		{
			try 
			{
				if (r==null)
					r = Rows[0];

				 NUMERO_ = FuncionesComunes.NNInt16(r[a.ai.뀀()]);
				 NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);

			}
			catch (Exception){}
		}

		public ACTIVIDADES(Entorno ENr):base(ENr)
		{
			Nueva();
		}

		private void Nueva()
		{
			TableName = a.ai.뀌뀔();
			DataColumn dc;

			 dc = Columns.Add(a.ai.뀀(),Type.GetType(a.ai.뀧끕()));
			 dc.Caption = a.ai.뀧끗();
			 dc.AllowDBNull = false;
			 dc = Columns.Add(a.ai.뀻뀙(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀧끨();
			 dc.MaxLength = 40;
			 NOMBRE_ 		=  a.ai.끣();
			 dc.AllowDBNull = false;

			 DataColumn[] cKeys = new DataColumn[1];
			cKeys[0] = Columns[a.ai.뀀()];
			PrimaryKey = cKeys;
		}
	}
}
