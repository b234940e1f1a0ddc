using System;
using System.Data;

using Comunes;


namespace SylaVel
{
	public class ARCHIVOSIMP: Tabla 
	{
		public		int 					NUMERO_			{get;set;}
		public		string					NOMBRE_			{get;set;}
		public		string					TIPO_			{get;set;}
		public		short 					CONCAB_			{get;set;}
		public		string					PATH_			{get;set;}
		public		int 					FILACAB_		{get;set;}
		public		int 					FILACOM_		{get;set;}

		public override void SetTable()
		{
			Rows.Clear();
			
			DataRow dr = NewRow();

			dr[a.ai.뀀()] = NUMERO_;
			// Name, type and path are cut to 50, 20 and 300 characters to match their MaxLength.
			// The integer fields FILACAB_ and FILACOM_ are written unchanged.
			dr[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 50);
			dr[a.ai.뀻끔()] = FuncionesComunes.Left(TIPO_, 20);
			dr[a.ai.뀌끙()] = CONCAB_;
			dr[a.ai.뀌뀙()] = FuncionesComunes.Left(PATH_, 300);
			dr[a.ai.끣꿹()] = FILACAB_;
			dr[a.ai.끣뀻()] = FILACOM_;
			Rows.Add(dr);
		}
		public override void SetProperty(DataRow r)
		{
			try 
			{
				if (r==null)
					r = Rows[0];

				 NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
				 NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
				 TIPO_ = FuncionesComunes.NNString(r[a.ai.뀻끔()]);
				 CONCAB_ = FuncionesComunes.NNInt16(r[a.ai.뀌끙()]);
				 PATH_ = FuncionesComunes.NNString(r[a.ai.뀌뀙()]);
				 FILACAB_ = FuncionesComunes.NNInt32(r[a.ai.끣꿹()]);
				 FILACOM_ = FuncionesComunes.NNInt32(r[a.ai.끣뀻()]);

			}
			catch (Exception){}
		}

		public ARCHIVOSIMP(Entorno ENr):base(ENr)
		{
			Nueva();
		}

		private void Nueva()
		{
			TableName = a.ai.끣끮();
			DataColumn dc;

			 dc = Columns.Add(a.ai.뀀(),Type.GetType(a.ai.끮끥()));
			 dc.Caption = a.ai.뀧끗();
			 dc.AllowDBNull = false;
			 dc = Columns.Add(a.ai.뀻뀙(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀧끨();
			 dc.MaxLength = 50;
			 NOMBRE_ 		=  a.ai.끣();
			 dc.AllowDBNull = false;
			 dc = Columns.Add(a.ai.뀻끔(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀾뀕();
			 dc.MaxLength = 20;
			 TIPO_ 		=  a.ai.끣();
			 dc.AllowDBNull = false;
			 // CONCAB_ is non-null, like the number, name and type columns. The path, FILACAB_ and
			 // FILACOM_ columns accept nulls.
			 dc = Columns.Add(a.ai.뀌끙(),Type.GetType(a.ai.뀧끕()));
			 dc.Caption = a.ai.끣뀟();
			 dc.AllowDBNull = false;
			 dc = Columns.Add(a.ai.뀌뀙(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.끣꿿();
			 dc.MaxLength = 300;
			 PATH_ 		=  a.ai.끣();
			 dc = Columns.Add(a.ai.끣꿹(),Type.GetType(a.ai.끮끥()));
			 dc.Caption = a.ai.끣뀧();
			 dc = Columns.Add(a.ai.끣뀻(),Type.GetType(a.ai.끮끥()));
			 dc.Caption = a.ai.끣뀾();

			 // The key is the number column alone. Because SetTable clears the rows before adding
			 // its one row, that key can never clash.
			 DataColumn[] cKeys = new DataColumn[1];
			cKeys[0] = Columns[a.ai.뀀()];
			PrimaryKey = cKeys;
		}
	}
}
