/*
 * Holds a number and a 40-character name, moving them between two properties and a one-row table
 * keyed on NUMERO_. Nueva defines the columns, SetTable writes the row and SetProperty reads it
 * back.
 */
using System;
using System.Data;
using Comunes;
namespace SylaVel
{
	public class TIPOPLANCUENTA : Tabla
	{
		public Int16 NUMERO_ { get; set; } 
		public String NOMBRE_ { get; set; } 
		public override void SetTable()
		{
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
				// With no row given it reads Rows[0]. On an empty table that index throws, and the
				// empty catch leaves both properties unchanged.
				if (Rw==null) Rw=Rows[0];
				NUMERO_=FuncionesComunes.NNInt16(Rw[Glo.aI.NUMERO_]);
				NOMBRE_=FuncionesComunes.NNString(Rw[Glo.aI.NOMBRE_]);
			}
			catch (System.Exception) { }
		}
		public TIPOPLANCUENTA(SylaVel.Entorno ENr)
			: base(ENr)
		{
			Nueva();
		}
		private void Nueva()
		{
			TableName=Glo.aI.TIPOPLANCUENTA;
			DataColumn C;
			C=Columns.Add(Glo.aI.NUMERO_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.NUMERO;
			C.AllowDBNull=false;
			C=Columns.Add(Glo.aI.NOMBRE_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.NOMBRE;
			C.MaxLength=40;
			NOMBRE_=Glo.aI.NAD;
			C.AllowDBNull=false;
			DataColumn[] Cols=new DataColumn[1];
			Cols[0]=Columns[Glo.aI.NUMERO_];
			PrimaryKey=Cols;
		}
	}
}
