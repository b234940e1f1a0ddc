/*
 * Stores a number and name record as a one-row table keyed on NUMERO_. Nueva builds the schema
 * that the copy methods SetTable and SetProperty depend on.
 */
using System;
using System.Data;
using Comunes;
namespace SylaVel
{
	public class TIPOSCODRET : Tabla
	{
		public Int16 NUMERO_ { get; set; } 
		public String NOMBRE_ { get; set; } 
		public override void SetTable()
		{
			// Calling Rows.Clear before NewRow keeps the table at exactly one row after each call.
			Rows.Clear();
			DataRow R=NewRow();
			R[Glo.aI.NUMERO_]=NUMERO_;
			R[Glo.aI.NOMBRE_]=FuncionesComunes.Left(NOMBRE_, 40);
			Rows.Add(R);
		}
		public override void SetProperty(DataRow Rw)
		{
			try
			{
				if (Rw==null) Rw=Rows[0];
				NUMERO_=FuncionesComunes.NNInt16(Rw[Glo.aI.NUMERO_]);
				NOMBRE_=FuncionesComunes.NNString(Rw[Glo.aI.NOMBRE_]);
			}
			catch (System.Exception) { }
		}
		public TIPOSCODRET(SylaVel.Entorno ENr)
			: base(ENr)
		{
			Nueva();
		}
		private void Nueva()
		{
			TableName=Glo.aI.TIPOSCODRET;
			DataColumn C;
			C=Columns.Add(Glo.aI.NUMERO_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.NUMERO;
			C.AllowDBNull=false;
			C=Columns.Add(Glo.aI.NOMBRE_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.NOMBRE;
			C.MaxLength=40;
			// NOMBRE_ has a 40 limit but no AllowDBNull=false, so only NUMERO_ is required in a
			// row.
			NOMBRE_=Glo.aI.NAD;
			DataColumn[] Cols=new DataColumn[1];
			Cols[0]=Columns[Glo.aI.NUMERO_];
			PrimaryKey=Cols;
		}
	}
}
