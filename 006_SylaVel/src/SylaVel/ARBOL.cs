using System;
using System.Data;

using Comunes;


namespace SylaVel
{
	public class ARBOL: Tabla 
	{
		public		string 					CODIGO_			{get;set;}
		public		string					LABEL_			{get;set;}
		public		string					PADRE_			{get;set;}
		public		string					IMAGE1_			{get;set;}
		public		string					IMAGE2_			{get;set;}
		public		short 					ORDEN_			{get;set;}
		public		bool 					OCULTA_			{get;set;}
		public		string					EDICIO_			{get;set;}

		public override void SetTable()
		{
			Rows.Clear();
			
			DataRow dr = NewRow();

			// The code and PADRE_ are both cut to 20 characters, the label and both images to 40,
			// and EDICIO_ to 20. These are the same limits Nueva sets as MaxLength.
			dr[a.ai.뀃()] = FuncionesComunes.Left(CODIGO_, 20);
			dr[a.ai.뀌끒()] = FuncionesComunes.Left(LABEL_, 40);
			dr[a.ai.뀌끪()] = FuncionesComunes.Left(PADRE_, 20);
			dr[a.ai.뀌뀐()] = FuncionesComunes.Left(IMAGE1_, 40);
			dr[a.ai.뀌끕()] = FuncionesComunes.Left(IMAGE2_, 40);
			dr[a.ai.뀻끙()] = ORDEN_;
			dr[a.ai.뀌끵()] = OCULTA_;
			dr[a.ai.뀌끗()] = FuncionesComunes.Left(EDICIO_, 20);
			Rows.Add(dr);
		}
		public override void SetProperty(DataRow r)
		{
			try 
			{
				if (r==null)
					r = Rows[0];

				 CODIGO_ = FuncionesComunes.NNString(r[a.ai.뀃()]);
				 LABEL_ = FuncionesComunes.NNString(r[a.ai.뀌끒()]);
				 PADRE_ = FuncionesComunes.NNString(r[a.ai.뀌끪()]);
				 IMAGE1_ = FuncionesComunes.NNString(r[a.ai.뀌뀐()]);
				 IMAGE2_ = FuncionesComunes.NNString(r[a.ai.뀌끕()]);
				 ORDEN_ = FuncionesComunes.NNInt16(r[a.ai.뀻끙()]);
				 // OCULTA_ goes through NNBoolean and ORDEN_ through NNInt16. A failure in either
				 // one leaves EDICIO_ unchanged, because the empty catch ends the method.
				 OCULTA_ = FuncionesComunes.NNBoolean(r[a.ai.뀌끵()]);
				 EDICIO_ = FuncionesComunes.NNString(r[a.ai.뀌끗()]);

			}
			catch (Exception){}
		}

		public ARBOL(Entorno ENr):base(ENr)
		{
			Nueva();
		}

		private void Nueva()
		{
			TableName = a.ai.뀌끨();
			DataColumn dc;

			 dc = Columns.Add(a.ai.뀃(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀨뀂();
			 dc.MaxLength = 20;
			 CODIGO_ 		=  a.ai.끣();
			 dc.AllowDBNull = false;
			 dc = Columns.Add(a.ai.뀌끒(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀌끓();
			 dc.MaxLength = 40;
			 LABEL_ 		=  a.ai.끣();
			 dc.AllowDBNull = false;
			 // The PADRE_ column refuses nulls, like the code and label columns. The images,
			 // order, flag and EDICIO_ columns accept them.
			 dc = Columns.Add(a.ai.뀌끪(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀌뀓();
			 dc.MaxLength = 20;
			 PADRE_ 		=  a.ai.끣();
			 dc.AllowDBNull = false;
			 dc = Columns.Add(a.ai.뀌뀐(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀌끁();
			 dc.MaxLength = 40;
			 IMAGE1_ 		=  a.ai.끣();
			 dc = Columns.Add(a.ai.뀌끕(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀌뀞();
			 dc.MaxLength = 40;
			 IMAGE2_ 		=  a.ai.끣();
			 dc = Columns.Add(a.ai.뀻끙(),Type.GetType(a.ai.뀧끕()));
			 dc.Caption = a.ai.뀌뀉();
			 dc = Columns.Add(a.ai.뀌끵(),Type.GetType(a.ai.뀌꿾()));
			 dc.Caption = a.ai.뀌뀜();
			 dc = Columns.Add(a.ai.뀌끗(),Type.GetType(a.ai.뀟끦()));
			 dc.Caption = a.ai.뀌끈();
			 dc.MaxLength = 20;
			 EDICIO_ 		=  a.ai.끣();

			 DataColumn[] cKeys = new DataColumn[1];
			cKeys[0] = Columns[a.ai.뀃()];
			PrimaryKey = cKeys;

			// The extended property placed on the PADRE_ column has as its value the same call
			// that names this table's own key column.
			Columns[a.ai.뀌끪()].ExtendedProperties.Add(a.ai.뀌끧(), a.ai.뀃());
		}
	}
}
