/*
 * Keeps one record with a number, name, description, colour text and four Boolean flags, moving it
 * between properties and a one-row table keyed on NUMERO_. Nueva builds the schema and SetTable
 * writes the properties as the table's only row. SetProperty reads a row back, converting the flag
 * columns through FuncionesComunes.NNBoolean.
 */
using System;
using System.Data;
using Comunes;
namespace SylaVel
{
	public class TIPOS_DESCUENTOS : Tabla
	{
		public Int16 NUMERO_ { get; set; } 
		public String NOMBRE_ { get; set; } 
		public String DESCRI_ { get; set; } 
		public String COLOR_ { get; set; } 
		public Boolean DESACT_ { get; set; } 
		public Boolean ENGRUPO_ { get; set; } 
		public Boolean CTRVIG_ { get; set; } 
		public Boolean SUMCOB_ { get; set; } 
		public override void SetTable()
		{
			Rows.Clear();
			DataRow R=NewRow();
			R[Glo.aI.NUMERO_]=NUMERO_;
			R[Glo.aI.NOMBRE_]=FuncionesComunes.Left(NOMBRE_, 40);
			R[Glo.aI.DESCRI_]=FuncionesComunes.Left(DESCRI_, 4096);
			// COLOR_ is cut at 10 characters to match its MaxLength in Nueva, as DESCRI_ is at
			// 4096.
			R[Glo.aI.COLOR_]=FuncionesComunes.Left(COLOR_, 10);
			R[Glo.aI.DESACT_]=DESACT_;
			R[Glo.aI.ENGRUPO_]=ENGRUPO_;
			R[Glo.aI.CTRVIG_]=CTRVIG_;
			R[Glo.aI.SUMCOB_]=SUMCOB_;
			Rows.Add(R);
		}
		public override void SetProperty(DataRow Rw)
		{
			try
			{
				if (Rw==null) Rw=Rows[0];
				NUMERO_=FuncionesComunes.NNInt16(Rw[Glo.aI.NUMERO_]);
				NOMBRE_=FuncionesComunes.NNString(Rw[Glo.aI.NOMBRE_]);
				DESCRI_=FuncionesComunes.NNString(Rw[Glo.aI.DESCRI_]);
				COLOR_=FuncionesComunes.NNString(Rw[Glo.aI.COLOR_]);
				// The four flags are read after the strings. A failure in one leaves the later
				// flags with their previous values, because the catch ends the copy.
				DESACT_=FuncionesComunes.NNBoolean(Rw[Glo.aI.DESACT_]);
				ENGRUPO_=FuncionesComunes.NNBoolean(Rw[Glo.aI.ENGRUPO_]);
				CTRVIG_=FuncionesComunes.NNBoolean(Rw[Glo.aI.CTRVIG_]);
				SUMCOB_=FuncionesComunes.NNBoolean(Rw[Glo.aI.SUMCOB_]);
			}
			catch (System.Exception) { }
		}
		public TIPOS_DESCUENTOS(SylaVel.Entorno ENr)
			: base(ENr)
		{
			Nueva();
		}
		private void Nueva()
		{
			TableName=Glo.aI.TIPOS_DESCUENTOS;
			DataColumn C;
			C=Columns.Add(Glo.aI.NUMERO_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.NUMERO;
			C.AllowDBNull=false;
			C=Columns.Add(Glo.aI.NOMBRE_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.NOMBRE;
			C.MaxLength=40;
			NOMBRE_=Glo.aI.NAD;
			// NOMBRE_ is the only column besides NUMERO_ marked non-null here.
			C.AllowDBNull=false;
			C=Columns.Add(Glo.aI.DESCRI_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.DESCRI;
			C.MaxLength=4096;
			DESCRI_=Glo.aI.NAD;
			C=Columns.Add(Glo.aI.COLOR_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.COLOR;
			C.MaxLength=10;
			COLOR_=Glo.aI.NAD;
			// The flag columns take their type from Glo.aI.BV instead of the GT used for NUMERO_,
			// and none of them is marked non-null.
			C=Columns.Add(Glo.aI.DESACT_, Type.GetType(Glo.aI.BV));
			C.Caption=Glo.aI.DESACT;
			C=Columns.Add(Glo.aI.ENGRUPO_, Type.GetType(Glo.aI.BV));
			C.Caption=Glo.aI.ENGRUPO;
			C=Columns.Add(Glo.aI.CTRVIG_, Type.GetType(Glo.aI.BV));
			C.Caption=Glo.aI.CTRVIG;
			C=Columns.Add(Glo.aI.SUMCOB_, Type.GetType(Glo.aI.BV));
			C.Caption=Glo.aI.SUMCOB;
			DataColumn[] Cols=new DataColumn[1];
			Cols[0]=Columns[Glo.aI.NUMERO_];
			PrimaryKey=Cols;
		}
	}
}
