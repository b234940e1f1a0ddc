using System;
using System.Data;

using Comunes;


namespace SylaVel
{
	public class ALICUOTASPER: Tabla 
	{
		public		int 					JURISD_			{get;set;}
		public		string					REGIME_			{get;set;}
		public		DateTime 					FECPUB_			{get;set;}
		public		DateTime 					VIGDSD_			{get;set;}
		public		DateTime 					VIGHST_			{get;set;}
		public		string					CUIT_			{get;set;}
		public		string					TIPCON_			{get;set;}
		public		string					SUJETO_			{get;set;}
		public		string					CAMBIO_			{get;set;}
		public		decimal 					ALICUO_			{get;set;}

		public override void SetTable()
		{
			Rows.Clear();
			
			DataRow dr = NewRow();

			dr[a.ai.뀌뀍()] = JURISD_;
			// Four of the string fields take one character each and CUIT_ takes 11. These widths
			// match the MaxLength values in Nueva, so the truncated values always fit their
			// columns.
			dr[a.ai.뀌끝()] = FuncionesComunes.Left(REGIME_, 1);
			dr[a.ai.뀌꿻()] = FECPUB_;
			dr[a.ai.뀌끳()] = VIGDSD_;
			dr[a.ai.뀌끟()] = VIGHST_;
			dr[a.ai.끮뀇()] = FuncionesComunes.Left(CUIT_, 11);
			dr[a.ai.뀌뀑()] = FuncionesComunes.Left(TIPCON_, 1);
			dr[a.ai.뀌끭()] = FuncionesComunes.Left(SUJETO_, 1);
			dr[a.ai.뀌뀛()] = FuncionesComunes.Left(CAMBIO_, 1);
			dr[a.ai.뀌꿺()] = ALICUO_;
			Rows.Add(dr);
		}
		public override void SetProperty(DataRow r)
		{
			try 
			{
				if (r==null)
					r = Rows[0];

				 // If this first conversion throws, the catch leaves every property unchanged. A
				 // later failure leaves only the properties before it updated.
				 JURISD_ = FuncionesComunes.NNInt32(r[a.ai.뀌뀍()]);
				 REGIME_ = FuncionesComunes.NNString(r[a.ai.뀌끝()]);
				 FECPUB_ = FuncionesComunes.NNDateTime(r[a.ai.뀌꿻()]);
				 VIGDSD_ = FuncionesComunes.NNDateTime(r[a.ai.뀌끳()]);
				 VIGHST_ = FuncionesComunes.NNDateTime(r[a.ai.뀌끟()]);
				 CUIT_ = FuncionesComunes.NNString(r[a.ai.끮뀇()]);
				 TIPCON_ = FuncionesComunes.NNString(r[a.ai.뀌뀑()]);
				 SUJETO_ = FuncionesComunes.NNString(r[a.ai.뀌끭()]);
				 CAMBIO_ = FuncionesComunes.NNString(r[a.ai.뀌뀛()]);
				 ALICUO_ = FuncionesComunes.NNDecimal(r[a.ai.뀌꿺()]);

			}
			catch (Exception){}
		}

		public ALICUOTASPER(Entorno ENr):base(ENr)
		{
			Nueva();
		}

		private void Nueva()
		{
			TableName = a.ai.뀌뀳();
			DataColumn dc;

			 dc = Columns.Add(a.ai.뀌뀍(),Type.GetType(a.ai.끮끥()));
			 dc.Caption = a.ai.뀌끇();
			 dc.AllowDBNull = false;
			 dc = Columns.Add(a.ai.뀌끝(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀌끡();
			 dc.MaxLength = 1;
			 REGIME_ 		=  a.ai.끣();
			 dc = Columns.Add(a.ai.뀌꿻(),Type.GetType(a.ai.뀾끴()));
			 dc.Caption = a.ai.뀌뀀();
			 // The VIGDSD_ column is non-null because it is part of the key. The VIGHST_ column
			 // next to it accepts nulls.
			 dc = Columns.Add(a.ai.뀌끳(),Type.GetType(a.ai.뀾끴()));
			 dc.Caption = a.ai.뀌끔();
			 dc.AllowDBNull = false;
			 dc = Columns.Add(a.ai.뀌끟(),Type.GetType(a.ai.뀾끴()));
			 dc.Caption = a.ai.뀌끢();
			 dc = Columns.Add(a.ai.끮뀇(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀌뀼();
			 dc.MaxLength = 11;
			 CUIT_ 		=  a.ai.끣();
			 dc.AllowDBNull = false;
			 dc = Columns.Add(a.ai.뀌뀑(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀌뀱();
			 dc.MaxLength = 1;
			 TIPCON_ 		=  a.ai.끣();
			 dc = Columns.Add(a.ai.뀌끭(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀌뀬();
			 dc.MaxLength = 1;
			 SUJETO_ 		=  a.ai.끣();
			 dc = Columns.Add(a.ai.뀌뀛(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀌뀶();
			 dc.MaxLength = 1;
			 CAMBIO_ 		=  a.ai.끣();
			 dc = Columns.Add(a.ai.뀌꿺(),Type.GetType(a.ai.뀻끬()));
			 dc.Caption = a.ai.뀌끰();

			 // The key is the JURISD_, CUIT_ and VIGDSD_ columns together. Two rows with the same
			 // jurisdiction and CUIT but different VIGDSD_ dates are therefore distinct, and only
			 // a match on all three is a duplicate.
			 DataColumn[] cKeys = new DataColumn[3];
			cKeys[0] = Columns[a.ai.뀌뀍()];
			cKeys[1] = Columns[a.ai.끮뀇()];
			cKeys[2] = Columns[a.ai.뀌끳()];
			PrimaryKey = cKeys;

			// Attaches one extended property to the JURISD_ column. Its value is the same call
			// that names the NUMERO column in the other tables.
			Columns[a.ai.뀌뀍()].ExtendedProperties.Add(a.ai.뀌뀽(), a.ai.뀀());
		}
	}
}
