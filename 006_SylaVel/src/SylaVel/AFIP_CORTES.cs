using System;
using System.Data;

using Comunes;


namespace SylaVel
{
	public class AFIP_CORTES: Tabla 
	{
		public		string 					CODIGO_			{get;set;}
		public		string					DESCRI_			{get;set;}

		public override void SetTable()
		{
			Rows.Clear();
			
			DataRow dr = NewRow();

			// Both strings are cut by FuncionesComunes.Left to the MaxLength Nueva gives their
			// columns, 10 and 250, since a longer string would be rejected on assignment.
			dr[a.ai.뀃()] = FuncionesComunes.Left(CODIGO_, 10);
			dr[a.ai.뀨끦()] = FuncionesComunes.Left(DESCRI_, 250);
			Rows.Add(dr);
		}
		public override void SetProperty(DataRow r)
		{
			try 
			{
				if (r==null)
					r = Rows[0];

				 CODIGO_ = FuncionesComunes.NNString(r[a.ai.뀃()]);
				 DESCRI_ = FuncionesComunes.NNString(r[a.ai.뀨끦()]);

			}
			catch (Exception){}
		}

		public AFIP_CORTES(Entorno ENr):base(ENr)
		{
			Nueva();
		}

		private void Nueva()
		{
			TableName = a.ai.뀌끜();
			DataColumn dc;

			 dc = Columns.Add(a.ai.뀃(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀨뀂();
			 dc.MaxLength = 10;
			 CODIGO_ 		=  a.ai.끣();
			 dc.AllowDBNull = false;
			 dc = Columns.Add(a.ai.뀨끦(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀨뀣();
			 dc.MaxLength = 250;
			 DESCRI_ 		=  a.ai.끣();

			 DataColumn[] cKeys = new DataColumn[1];
			cKeys[0] = Columns[a.ai.뀃()];
			PrimaryKey = cKeys;
		}
	}
}
