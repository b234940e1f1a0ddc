/*
 * Keeps a number, name, description and Int16 field record as a one-row table keyed on NUMERO_.
 * The constructor calls Nueva to build the columns. SetTable then writes the properties as the
 * table's only row, and SetProperty copies a row back, defaulting to Rows[0].
 */
using System;
using System.Data;
using Comunes;
namespace SylaVel
{
	public class TIPOS_CONTRATOS : Tabla
	{
		public Int16 NUMERO_ { get; set; } 
		public String NOMBRE_ { get; set; } 
		public String DESCRI_ { get; set; } 
		public Int16 DEBAJA_ { get; set; } 
		public override void SetTable()
		{
			Rows.Clear();
			DataRow R=NewRow();
			R[Glo.aI.NUMERO_]=NUMERO_;
			R[Glo.aI.NOMBRE_]=FuncionesComunes.Left(NOMBRE_, 40);
			// 10240 mirrors DESCRI_'s MaxLength. If the two numbers drift apart, a longer
			// description makes the assignment throw.
			R[Glo.aI.DESCRI_]=FuncionesComunes.Left(DESCRI_, 10240);
			R[Glo.aI.DEBAJA_]=DEBAJA_;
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
				DEBAJA_=FuncionesComunes.NNInt16(Rw[Glo.aI.DEBAJA_]);
			}
			catch (System.Exception) { }
		}
		public TIPOS_CONTRATOS(SylaVel.Entorno ENr)
			: base(ENr)
		{
			Nueva();
		}
		private void Nueva()
		{
			TableName=Glo.aI.TIPOS_CONTRATOS;
			DataColumn C;
			C=Columns.Add(Glo.aI.NUMERO_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.NUMERO;
			C.AllowDBNull=false;
			C=Columns.Add(Glo.aI.NOMBRE_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.NOMBRE;
			C.MaxLength=40;
			NOMBRE_=Glo.aI.NAD;
			// Only NUMERO_ is non-null in this table. NOMBRE_ and DESCRI_ get a starting value but
			// no AllowDBNull rule.
			C=Columns.Add(Glo.aI.DESCRI_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.DESCRI;
			C.MaxLength=10240;
			DESCRI_=Glo.aI.NAD;
			C=Columns.Add(Glo.aI.DEBAJA_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.DEBAJA;
			DataColumn[] Cols=new DataColumn[1];
			Cols[0]=Columns[Glo.aI.NUMERO_];
			PrimaryKey=Cols;
		}
	}
}
