/*
 * Keeps a four-field record (number, name, code and a second short number) in step with a one-row
 * table keyed on the number alone. Nueva, run by the constructor, adds the columns with limits of
 * 40 and 10 characters. SetTable writes one fresh row, and SetProperty reads a row, or the first
 * when null, back.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class TIPO_PRODUCTO : SylaVel.Tabla
{
	#region Datos
	 public Int16 NUMERO_ { get; set; }
	 public String NOMBRE_ { get; set; }
	 public String CODIGO_ { get; set; }
	 public Int16 CODAFI_ { get; set; }
	#endregion Datos
	#region Procedimientos
	public override void SetTable()
	 {
	 Rows.Clear();
	 DataRow r = NewRow();
	r[a.ai.뀀()] = NUMERO_;
	r[a.ai.뀻뀙()] = Left(NOMBRE_,40);
	r[a.ai.뀃()] = Left(CODIGO_,10);
	r[a.ai.끣뀔()] = CODAFI_;
	 Rows.Add(r);
	 }
	public override void SetProperty(DataRow r)
	 {
	 try
	  {
	  // When r is null the first row is read. With no rows, Rows[0] throws before any assignment,
	  // the catch absorbs it, and every property keeps its value.
	  if (r == null) r = Rows[0];
	NUMERO_ = NNInt16(r[a.ai.뀀()]);
	NOMBRE_ = NNString(r[a.ai.뀻뀙()]);
	CODIGO_ = NNString(r[a.ai.뀃()]);
	CODAFI_ = NNInt16(r[a.ai.끣뀔()]);
	  }
	 catch (Exception ex) {}
	 }
	#endregion Procedimientos
	#region Constructores/Destructores
	public TIPO_PRODUCTO(SylaVel.Entorno ENr) : base(ENr)
	{
	Nueva();
	}
	#endregion Constructores/Destructores
	#region Funciones Locales
	private void Nueva()
	 {
	 TableName = a.ai.뀝끔();
	DataColumn c = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.뀧끕()));
	 c.Caption = a.ai.뀧끗();
	 c.AllowDBNull = false;
	 c = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀧끨();
	 c.MaxLength = 40;
	NOMBRE_ = a.ai.끣();
	 c = Columns.Add(a.ai.뀃(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀝끢();
	 c.MaxLength = 10;
	CODIGO_ = a.ai.끣();
	 c = Columns.Add(a.ai.끣뀔(), Type.GetType(a.ai.뀧끕()));
	 c.Caption = a.ai.끯뀟();
	 DataColumn[] PrimaryKeyColumns = new DataColumn[1] { Columns[a.ai.뀀()] };
	 PrimaryKey = PrimaryKeyColumns;
	 }
	#endregion Funciones Locales
}
