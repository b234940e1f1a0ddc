/*
 * Maps a short-number-plus-name record between typed properties and a one-row table whose columns
 * and key Nueva builds at construction. SetTable copies the properties into a fresh row, and
 * SetProperty copies a row, or the first row when passed null, back into them.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class TIPO_HOJA : SylaVel.Tabla
{
	#region Datos
	 public Int16 NUMERO_ { get; set; }
	 public String NOMBRE_ { get; set; }
	#endregion Datos
	#region Procedimientos
	public override void SetTable()
	 {
	 // Clearing first leaves only the new row, so a later SetProperty(null) reads back exactly
	 // this one.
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
	public TIPO_HOJA(SylaVel.Entorno ENr) : base(ENr)
	{
	Nueva();
	}
	#endregion Constructores/Destructores
	#region Funciones Locales
	private void Nueva()
	 {
	 TableName = a.ai.뀝끡();
	DataColumn c = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.뀧끕()));
	 c.Caption = a.ai.뀧끗();
	 c.AllowDBNull = false;
	 c = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀧끨();
	 c.MaxLength = 40;
	NOMBRE_ = a.ai.끣();
	 DataColumn[] PrimaryKeyColumns = new DataColumn[1] { Columns[a.ai.뀀()] };
	 PrimaryKey = PrimaryKeyColumns;
	 }
	#endregion Funciones Locales
}
