/*
 * Maps one record of five fields between typed properties and a single-row DataTable schema. The
 * constructor builds the columns through Nueva. SetTable then replaces any rows with one row
 * filled from the properties, and SetProperty copies a row back into the properties, by default
 * that first row. All three look up columns by the same Glo.aI names, so the schema must exist
 * before either copy method runs.
 */
using System;
using System.Data;
using Comunes;
namespace SylaVel
{
	public class TIPOMOV : Tabla
	{
		public Int16 NUMERO_ { get; set; } 
		public String NOMBRE_ { get; set; } 
		public String CTAING_ { get; set; } 
		public String CTAEGR_ { get; set; } 
		public Int16 CENCOS_ { get; set; } 
		public override void SetTable()
		{
			// Clearing first keeps the table at one row, so the NUMERO_ primary key never meets a
			// duplicate left by an earlier call.
			Rows.Clear();
			DataRow R=NewRow();
			R[Glo.aI.NUMERO_]=NUMERO_;
			// The 40 here matches NOMBRE_'s MaxLength. A longer string assigned to the column
			// would make the DataRow throw.
			R[Glo.aI.NOMBRE_]=FuncionesComunes.Left(NOMBRE_, 40);
			R[Glo.aI.CTAING_]=FuncionesComunes.Left(CTAING_, 12);
			R[Glo.aI.CTAEGR_]=FuncionesComunes.Left(CTAEGR_, 12);
			R[Glo.aI.CENCOS_]=CENCOS_;
			Rows.Add(R);
		}
		public override void SetProperty(DataRow Rw)
		{
			try
			{
				if (Rw==null) Rw=Rows[0];
				NUMERO_=FuncionesComunes.NNInt16(Rw[Glo.aI.NUMERO_]);
				NOMBRE_=FuncionesComunes.NNString(Rw[Glo.aI.NOMBRE_]);
				CTAING_=FuncionesComunes.NNString(Rw[Glo.aI.CTAING_]);
				CTAEGR_=FuncionesComunes.NNString(Rw[Glo.aI.CTAEGR_]);
				CENCOS_=FuncionesComunes.NNInt16(Rw[Glo.aI.CENCOS_]);
			}
			catch (System.Exception) { }
		}
		public TIPOMOV(SylaVel.Entorno ENr)
			: base(ENr)
		{
			Nueva();
		}
		private void Nueva()
		{
			TableName=Glo.aI.TIPOMOV;
			DataColumn C;
			C=Columns.Add(Glo.aI.NUMERO_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.NUMERO;
			C.AllowDBNull=false;
			C=Columns.Add(Glo.aI.NOMBRE_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.NOMBRE;
			C.MaxLength=40;
			NOMBRE_=Glo.aI.NAD;
			C.AllowDBNull=false;
			C=Columns.Add(Glo.aI.CTAING_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.CTAING;
			C.MaxLength=12;
			CTAING_=Glo.aI.NAD;
			C.AllowDBNull=false;
			C=Columns.Add(Glo.aI.CTAEGR_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.CTAEGR;
			C.MaxLength=12;
			CTAEGR_=Glo.aI.NAD;
			C.AllowDBNull=false;
			C=Columns.Add(Glo.aI.CENCOS_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.CENCOS;
			C.AllowDBNull=false;
			DataColumn[] Cols=new DataColumn[1];
			Cols[0]=Columns[Glo.aI.NUMERO_];
			PrimaryKey=Cols;
			Columns[Glo.aI.CENCOS_].ExtendedProperties.Add(Glo.aI.TABLEREL, Glo.aI.NUMERO_);
			Columns[Glo.aI.CTAEGR_].ExtendedProperties.Add(Glo.aI.PROPFORMATO, Glo.aI.FORMATOCUENTA);
			Columns[Glo.aI.CTAING_].ExtendedProperties.Add(Glo.aI.PROPFORMATO, Glo.aI.FORMATOCUENTA);
		}
	}
}
