using System;
using System.Data;

using Comunes;


namespace SylaVel
{
	public class ALERTAS: Tabla 
	{
		public		int 					NUMERO_			{get;set;}
		public		short 					USUARI_			{get;set;}
		public		short 					PROPIE_			{get;set;}
		public		DateTime 					FECHA_			{get;set;}
		public		string					PRIORI_			{get;set;}
		public		string					ASUNTO_			{get;set;}
		public		string					DETALL_			{get;set;}
		public		string					RESPUE_			{get;set;}
		public		short 					LEIDO_			{get;set;}
		public		decimal 					COMPLE_			{get;set;}
		public		DateTime 					VENCIM_			{get;set;}
		public		DateTime 					INICIO_			{get;set;}
		public		TimeSpan 					HORA_			{get;set;}

		public override void SetTable()
		{
			Rows.Clear();
			
			DataRow dr = NewRow();

			// Every property is written, including the DateTime and TimeSpan values, which are
			// value types, so each of those columns receives a value on every call even though
			// Nueva leaves them nullable.
			dr[a.ai.뀀()] = NUMERO_;
			dr[a.ai.끮끢()] = USUARI_;
			dr[a.ai.뀌끴()] = PROPIE_;
			dr[a.ai.뀌끦()] = FECHA_;
			// The widths passed to Left match the MaxLength values in Nueva: 10, 100, 1024 and
			// 1024. A 1500-character detail, for example, is stored as its first 1024 characters
			// rather than failing.
			dr[a.ai.뀌끎()] = FuncionesComunes.Left(PRIORI_, 10);
			dr[a.ai.뀌뀸()] = FuncionesComunes.Left(ASUNTO_, 100);
			dr[a.ai.뀌끩()] = FuncionesComunes.Left(DETALL_, 1024);
			dr[a.ai.뀌뀫()] = FuncionesComunes.Left(RESPUE_, 1024);
			dr[a.ai.뀌끂()] = LEIDO_;
			dr[a.ai.뀌끏()] = COMPLE_;
			dr[a.ai.뀌끤()] = VENCIM_;
			dr[a.ai.뀌뀃()] = INICIO_;
			dr[a.ai.뀌뀄()] = HORA_;
			Rows.Add(dr);
		}
		public override void SetProperty(DataRow r)
		{
			try 
			{
				// The properties are assigned in column order. If a conversion throws, the
				// properties before it already hold the row's values, while those after it keep
				// their old ones.
				if (r==null)
					r = Rows[0];

				 NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
				 USUARI_ = FuncionesComunes.NNInt16(r[a.ai.끮끢()]);
				 PROPIE_ = FuncionesComunes.NNInt16(r[a.ai.뀌끴()]);
				 FECHA_ = FuncionesComunes.NNDateTime(r[a.ai.뀌끦()]);
				 PRIORI_ = FuncionesComunes.NNString(r[a.ai.뀌끎()]);
				 ASUNTO_ = FuncionesComunes.NNString(r[a.ai.뀌뀸()]);
				 DETALL_ = FuncionesComunes.NNString(r[a.ai.뀌끩()]);
				 RESPUE_ = FuncionesComunes.NNString(r[a.ai.뀌뀫()]);
				 LEIDO_ = FuncionesComunes.NNInt16(r[a.ai.뀌끂()]);
				 COMPLE_ = FuncionesComunes.NNDecimal(r[a.ai.뀌끏()]);
				 VENCIM_ = FuncionesComunes.NNDateTime(r[a.ai.뀌끤()]);
				 INICIO_ = FuncionesComunes.NNDateTime(r[a.ai.뀌뀃()]);
				 HORA_ = FuncionesComunes.NNTimeSpan(r[a.ai.뀌뀄()]);

			}
			catch (Exception){}
		}

		public ALERTAS(Entorno ENr):base(ENr)
		{
			Nueva();
		}

		private void Nueva()
		{
			TableName = a.ai.뀌뀕();
			DataColumn dc;

			 // Only the NUMERO_, USUARI_ and PROPIE_ columns refuse nulls. The other columns
			 // accept DBNull.
			 dc = Columns.Add(a.ai.뀀(),Type.GetType(a.ai.끮끥()));
			 dc.Caption = a.ai.뀧끗();
			 dc.AllowDBNull = false;
			 dc = Columns.Add(a.ai.끮끢(),Type.GetType(a.ai.뀧끕()));
			 dc.Caption = a.ai.뀌뀁();
			 dc.AllowDBNull = false;
			 dc = Columns.Add(a.ai.뀌끴(),Type.GetType(a.ai.뀧끕()));
			 dc.Caption = a.ai.뀌꿷();
			 dc.AllowDBNull = false;
			 dc = Columns.Add(a.ai.뀌끦(),Type.GetType(a.ai.뀾끴()));
			 dc.Caption = a.ai.뀌뀡();
			 dc = Columns.Add(a.ai.뀌끎(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀌뀠();
			 dc.MaxLength = 10;
			 PRIORI_ 		=  a.ai.끣();
			 dc = Columns.Add(a.ai.뀌뀸(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀌뀊();
			 dc.MaxLength = 100;
			 ASUNTO_ 		=  a.ai.끣();
			 dc = Columns.Add(a.ai.뀌끩(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀌뀇();
			 dc.MaxLength = 1024;
			 DETALL_ 		=  a.ai.끣();
			 dc = Columns.Add(a.ai.뀌뀫(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀌뀹();
			 dc.MaxLength = 1024;
			 RESPUE_ 		=  a.ai.끣();
			 dc = Columns.Add(a.ai.뀌끂(),Type.GetType(a.ai.뀧끕()));
			 dc.Caption = a.ai.뀌뀅();
			 dc = Columns.Add(a.ai.뀌끏(),Type.GetType(a.ai.뀻끬()));
			 dc.Caption = a.ai.뀌뀢();
			 dc = Columns.Add(a.ai.뀌끤(),Type.GetType(a.ai.뀾끴()));
			 dc.Caption = a.ai.뀌끲();
			 dc = Columns.Add(a.ai.뀌뀃(),Type.GetType(a.ai.뀾끴()));
			 dc.Caption = a.ai.뀌뀗();
			 dc = Columns.Add(a.ai.뀌뀄(),Type.GetType(a.ai.뀂끤()));
			 dc.Caption = a.ai.뀌뀮();

			 // The key is set after all the columns are added, because Columns[...] can only find
			 // a column that already exists.
			 DataColumn[] cKeys = new DataColumn[1];
			cKeys[0] = Columns[a.ai.뀀()];
			PrimaryKey = cKeys;

			// The PROPIE_ and USUARI_ columns each get an extended property under the same key.
			// Its value is the same call that names the NUMERO_ column. Add throws on a repeated
			// key within one column, so Nueva must run only once per instance.
			Columns[a.ai.뀌끴()].ExtendedProperties.Add(a.ai.뀌뀈(), a.ai.뀀());
			Columns[a.ai.끮끢()].ExtendedProperties.Add(a.ai.뀌뀈(), a.ai.뀀());
		}
	}
}
