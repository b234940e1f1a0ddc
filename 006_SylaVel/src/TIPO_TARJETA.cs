/*
 * Maps a number-and-name record between typed properties and a one-row table keyed on the number,
 * whose columns Nueva creates in the constructor. SetTable copies the properties into one new row,
 * and SetProperty copies a row, or the first row when null, back.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class TIPO_TARJETA : SylaVel.Tabla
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
	r[a.ai.뀻뀙()] = Left(NOMBRE_,40);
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
	public TIPO_TARJETA(SylaVel.Entorno ENr) : base(ENr)
	{
	Nueva();
	}
	#endregion Constructores/Destructores
	#region Funciones Locales
	private void Nueva()
	 {
	 TableName = a.ai.뀝끕();
	DataColumn c = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.뀧끕()));
	 c.Caption = a.ai.뀧끗();
	 c.AllowDBNull = false;
	 c = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀧끨();
	 c.MaxLength = 40;
	NOMBRE_ = a.ai.끣();
	 // c is still the name column, so the name is made non-nullable, as the key is.
	 c.AllowDBNull = false;
	 DataColumn[] PrimaryKeyColumns = new DataColumn[1] { Columns[a.ai.뀀()] };
	 PrimaryKey = PrimaryKeyColumns;
	 }
	#endregion Funciones Locales
}
