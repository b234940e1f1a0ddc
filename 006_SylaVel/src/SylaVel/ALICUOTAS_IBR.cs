using System;
using System.Data;

using Comunes;


namespace SylaVel
{
	public class ALICUOTAS_IBR: Tabla 
	{
		public		int 					NUMERO_			{get;set;}
		public		string					NOMBRE_			{get;set;}
		public		decimal 					ALICUO_			{get;set;}

		public override void SetTable()
		{
			Rows.Clear();
			
			DataRow dr = NewRow();

			dr[a.ai.뀀()] = NUMERO_;
			// Only the name is truncated, to 60 characters, which matches its column's MaxLength.
			// The number and the rate are written as they are.
			dr[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 60);
			dr[a.ai.뀌꿺()] = ALICUO_;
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
				 ALICUO_ = FuncionesComunes.NNDecimal(r[a.ai.뀌꿺()]);

			}
			catch (Exception){}
		}

		public ALICUOTAS_IBR(Entorno ENr):base(ENr)
		{
			Nueva();
		}

		private void Nueva()
		{
			TableName = a.ai.뀌끬();
			DataColumn dc;

			 dc = Columns.Add(a.ai.뀀(),Type.GetType(a.ai.끮끥()));
			 dc.Caption = a.ai.뀧끗();
			 dc.AllowDBNull = false;
			 dc = Columns.Add(a.ai.뀻뀙(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀧끨();
			 dc.MaxLength = 60;
			 NOMBRE_ 		=  a.ai.끣();
			 dc = Columns.Add(a.ai.뀌꿺(),Type.GetType(a.ai.뀻끬()));
			 dc.Caption = a.ai.뀌끚();

			 DataColumn[] cKeys = new DataColumn[1];
			cKeys[0] = Columns[a.ai.뀀()];
			PrimaryKey = cKeys;
		}
	}
}
