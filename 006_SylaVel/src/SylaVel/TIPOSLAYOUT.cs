/*
 * Keeps one record with a number, a table, SQL text, a name, two model texts and an Int16 field,
 * copying it between properties and a one-row table. Nueva defines the columns and the key.
 * SetTable writes the properties as the table's only row, and SetProperty reads a given row, or
 * the first one, back.
 */
using System;
using System.Data;
using Comunes;
namespace SylaVel
{
	public class TIPOSLAYOUT : Tabla
	{
		public Int16 NUMERO_ { get; set; } 
		public String TABLA_ { get; set; } 
		public String SENSQL_ { get; set; } 
		public String NOMBRE_ { get; set; } 
		public String MODELO_ { get; set; } 
		public String MODEL2_ { get; set; } 
		public Int16 PRINCI_ { get; set; } 
		public override void SetTable()
		{
			Rows.Clear();
			DataRow R=NewRow();
			R[Glo.aI.NUMERO_]=NUMERO_;
			R[Glo.aI.TABLA_]=FuncionesComunes.Left(TABLA_, 20);
			// Each string is passed with the same length its column sets as MaxLength: 20, 10240
			// and 40. Both model texts use 2147483647, which is int.MaxValue and so sets no
			// practical limit.
			R[Glo.aI.SENSQL_]=FuncionesComunes.Left(SENSQL_, 10240);
			R[Glo.aI.NOMBRE_]=FuncionesComunes.Left(NOMBRE_, 40);
			R[Glo.aI.MODELO_]=FuncionesComunes.Left(MODELO_, 2147483647);
			R[Glo.aI.MODEL2_]=FuncionesComunes.Left(MODEL2_, 2147483647);
			R[Glo.aI.PRINCI_]=PRINCI_;
			Rows.Add(R);
		}
		public override void SetProperty(DataRow Rw)
		{
			try
			{
				if (Rw==null) Rw=Rows[0];
				NUMERO_=FuncionesComunes.NNInt16(Rw[Glo.aI.NUMERO_]);
				TABLA_=FuncionesComunes.NNString(Rw[Glo.aI.TABLA_]);
				SENSQL_=FuncionesComunes.NNString(Rw[Glo.aI.SENSQL_]);
				NOMBRE_=FuncionesComunes.NNString(Rw[Glo.aI.NOMBRE_]);
				MODELO_=FuncionesComunes.NNString(Rw[Glo.aI.MODELO_]);
				MODEL2_=FuncionesComunes.NNString(Rw[Glo.aI.MODEL2_]);
				PRINCI_=FuncionesComunes.NNInt16(Rw[Glo.aI.PRINCI_]);
			}
			catch (System.Exception) { }
		}
		public TIPOSLAYOUT(SylaVel.Entorno ENr)
			: base(ENr)
		{
			Nueva();
		}
		private void Nueva()
		{
			TableName=Glo.aI.TIPOSLAYOUT;
			DataColumn C;
			C=Columns.Add(Glo.aI.NUMERO_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.NUMERO;
			C.AllowDBNull=false;
			C=Columns.Add(Glo.aI.TABLA_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.TABLA;
			C.MaxLength=20;
			TABLA_=Glo.aI.NAD;
			// NUMERO_ and TABLA_ are the only columns marked non-null. TABLA_ is also the one
			// given the PROPLISTA extended property below.
			C.AllowDBNull=false;
			C=Columns.Add(Glo.aI.SENSQL_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.SENSQL;
			C.MaxLength=10240;
			SENSQL_=Glo.aI.NAD;
			C=Columns.Add(Glo.aI.NOMBRE_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.NOMBRE;
			C.MaxLength=40;
			NOMBRE_=Glo.aI.NAD;
			C=Columns.Add(Glo.aI.MODELO_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.MODELO;
			C.MaxLength=2147483647;
			MODELO_=Glo.aI.NAD;
			C=Columns.Add(Glo.aI.MODEL2_, Type.GetType(Glo.aI.SY));
			C.Caption=Glo.aI.MODEL2;
			C.MaxLength=2147483647;
			MODEL2_=Glo.aI.NAD;
			C=Columns.Add(Glo.aI.PRINCI_, Type.GetType(Glo.aI.GT));
			C.Caption=Glo.aI.PRINCI;
			DataColumn[] Cols=new DataColumn[1];
			Cols[0]=Columns[Glo.aI.NUMERO_];
			PrimaryKey=Cols;
			// ExtendedProperties only stores this key/value pair on the column. The DataTable does
			// not check it when rows are added.
			Columns[Glo.aI.TABLA_].ExtendedProperties.Add(Glo.aI.PROPLISTA, Glo.aI.LISTATABLAS);
		}
	}
}
