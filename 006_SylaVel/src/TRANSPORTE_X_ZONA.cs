/*
 * Represents one zone, transport and route combination as a one-row table. All three columns are
 * non-nullable, together form the primary key, and each carries an extended property. SetTable and
 * SetProperty move the three numbers between the properties and that row.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class TRANSPORTE_X_ZONA : SylaVel.Tabla
{
	#region Datos
	 public Int16 ZONA_ { get; set; }
	 public Int32 TRANSPOR_ { get; set; }
	 public Int32 RUTA_ { get; set; }
	#endregion Datos
	#region Procedimientos
	public override void SetTable()
	 {
	 Rows.Clear();
	 DataRow r = NewRow();
	r[a.ai.뀾뀯()] = ZONA_;
	r[a.ai.뀝끙()] = TRANSPOR_;
	r[a.ai.뀝뀙()] = RUTA_;
	 Rows.Add(r);
	 }
	public override void SetProperty(DataRow r)
	 {
	 try
	  {
	  if (r == null) r = Rows[0];
	ZONA_ = NNInt16(r[a.ai.뀾뀯()]);
	TRANSPOR_ = NNInt32(r[a.ai.뀝끙()]);
	RUTA_ = NNInt32(r[a.ai.뀝뀙()]);
	  }
	 catch (Exception ex) {}
	 }
	#endregion Procedimientos
	#region Constructores/Destructores
	public TRANSPORTE_X_ZONA(SylaVel.Entorno ENr) : base(ENr)
	{
	Nueva();
	}
	#endregion Constructores/Destructores
	#region Funciones Locales
	private void Nueva()
	 {
	 TableName = a.ai.뀿꿹();
	DataColumn c = Columns.Add(a.ai.뀾뀯(), Type.GetType(a.ai.뀧끕()));
	 c.Caption = a.ai.끌끎();
	 c.AllowDBNull = false;
	 c = Columns.Add(a.ai.뀝끙(), Type.GetType(a.ai.끮끥()));
	 c.Caption = a.ai.뀿뀻();
	 c.AllowDBNull = false;
	 c = Columns.Add(a.ai.뀝뀙(), Type.GetType(a.ai.끮끥()));
	 c.Caption = a.ai.뀿끮();
	 c.AllowDBNull = false;
	 // The key order is zone, route, transport, which differs from the order the columns were
	 // added. Rows with zone 3 and route 7 can coexist if their transports differ, say 12 and 15,
	 // but a second row 3, 7, 12 would violate the key.
	 DataColumn[] PrimaryKeyColumns = new DataColumn[3] { Columns[a.ai.뀾뀯()], Columns[a.ai.뀝뀙()], Columns[a.ai.뀝끙()] };
	 PrimaryKey = PrimaryKeyColumns;
	Columns[a.ai.뀝뀙()].ExtendedProperties.Add(a.ai.끠뀻(), a.ai.뀀());
	Columns[a.ai.뀝끙()].ExtendedProperties.Add(a.ai.뀤뀎(), a.ai.끆꿼());
	Columns[a.ai.뀾뀯()].ExtendedProperties.Add(a.ai.끌끬(), a.ai.뀀());
	 }
	#endregion Funciones Locales
}
