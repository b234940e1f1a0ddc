/*
 * Maps the same number-and-name shape as a one-row table, with the name limited to 20 characters
 * both in the column and in SetTable. The constructor builds the schema through Nueva. SetTable
 * writes the properties into a single new row, and SetProperty reads a given row, or the first
 * when null, back.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class TIPO_PAGO : SylaVel.Tabla
{
	#region Datos
	 public Int16 NUMERO_ { get; set; }
	 public String NOMBRE_ { get; set; }
	#endregion Datos
	#region Procedimientos
	public override void SetTable()
	 {
	 Rows.Clear();
	 DataRow r = NewRow();
	r[a.ai.뀀()] = NUMERO_;
	r[a.ai.뀻뀙()] = Left(NOMBRE_,20);
	 Rows.Add(r);
	 }
	public override void SetProperty(DataRow r)
	 {
	 try
	  {
	  if (r == null) r = Rows[0];
	NUMERO_ = NNInt16(r[a.ai.뀀()]);
	NOMBRE_ = NNString(r[a.ai.뀻뀙()]);
	  }
	 catch (Exception ex) {}
	 }
	#endregion Procedimientos
	#region Constructores/Destructores
	public TIPO_PAGO(SylaVel.Entorno ENr) : base(ENr)
	{
	Nueva();
	}
	#endregion Constructores/Destructores
	#region Funciones Locales
	private void Nueva()
	 {
	 TableName = a.ai.뀝뀀();
	DataColumn c = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.뀧끕()));
	 c.Caption = a.ai.뀧끗();
	 c.AllowDBNull = false;
	 c = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀧끨();
	 c.MaxLength = 20;
	NOMBRE_ = a.ai.끣();
	 // c still refers to the name column here, so this marks the name as non-nullable alongside
	 // the key.
	 c.AllowDBNull = false;
	 DataColumn[] PrimaryKeyColumns = new DataColumn[1] { Columns[a.ai.뀀()] };
	 PrimaryKey = PrimaryKeyColumns;
	 }
	#endregion Funciones Locales
}
