/*
 * Maps an eleven-field record, mostly numbers plus an action text, a date, a time and a note of up
 * to 10240 characters, to and from a one-row table keyed on a 32-bit number. Nueva builds the
 * columns with captions, lengths and extended properties during construction. SetTable clears the
 * table and writes the properties as its only row, and SetProperty reads a row, or the first when
 * null, back into them.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class TRANSACCIONES : SylaVel.Tabla
{
	#region Datos
	 public Int32 NUMERO_ { get; set; }
	 public Int16 NUMPLA_ { get; set; }
	 public String ACCION_ { get; set; }
	 public Int16 SUCURS_ { get; set; }
	 public Int32 PKNUME_ { get; set; }
	 public Int16 ESTADO_ { get; set; }
	 public Int32 PKDEST_ { get; set; }
	 public Int32 EVENTO_ { get; set; }
	 public DateTime FECHA_ { get; set; }
	 public TimeSpan HORA_ { get; set; }
	 public String OBSERV_ { get; set; }
	#endregion Datos
	#region Procedimientos
	public override void SetTable()
	 {
	 Rows.Clear();
	 DataRow r = NewRow();
	r[a.ai.뀀()] = NUMERO_;
	r[a.ai.뀲뀳()] = NUMPLA_;
	r[a.ai.뀲꿼()] = Left(ACCION_,10);
	r[a.ai.끌끥()] = SUCURS_;
	r[a.ai.끠끪()] = PKNUME_;
	r[a.ai.뀭뀑()] = ESTADO_;
	r[a.ai.뀝끵()] = PKDEST_;
	r[a.ai.뀝끗()] = EVENTO_;
	// Date and time go into separate columns. Left unset, they hold DateTime.MinValue and
	// TimeSpan.Zero, since Nueva seeds only the string properties.
	r[a.ai.뀌끦()] = FECHA_;
	r[a.ai.뀌뀄()] = HORA_;
	r[a.ai.끮뀬()] = Left(OBSERV_,10240);
	 Rows.Add(r);
	 }
	public override void SetProperty(DataRow r)
	 {
	 try
	  {
	  if (r == null) r = Rows[0];
	NUMERO_ = NNInt32(r[a.ai.뀀()]);
	NUMPLA_ = NNInt16(r[a.ai.뀲뀳()]);
	ACCION_ = NNString(r[a.ai.뀲꿼()]);
	SUCURS_ = NNInt16(r[a.ai.끌끥()]);
	PKNUME_ = NNInt32(r[a.ai.끠끪()]);
	ESTADO_ = NNInt16(r[a.ai.뀭뀑()]);
	PKDEST_ = NNInt32(r[a.ai.뀝끵()]);
	EVENTO_ = NNInt32(r[a.ai.뀝끗()]);
	FECHA_ = NNDateTime(r[a.ai.뀌끦()]);
	HORA_ = NNTimeSpan(r[a.ai.뀌뀄()]);
	OBSERV_ = NNString(r[a.ai.끮뀬()]);
	  }
	 catch (Exception ex) {}
	 }
	#endregion Procedimientos
	#region Constructores/Destructores
	public TRANSACCIONES(SylaVel.Entorno ENr) : base(ENr)
	{
	Nueva();
	}
	#endregion Constructores/Destructores
	#region Funciones Locales
	private void Nueva()
	 {
	 TableName = a.ai.뀝끨();
	DataColumn c = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
	 c.Caption = a.ai.뀧끗();
	 c.AllowDBNull = false;
	 // The column looked up here is the one just added as c, so this tags the key column with an
	 // extended property pair from a.ai.
	 Columns[a.ai.뀀()].ExtendedProperties.Add(a.ai.뀂뀰(), a.ai.뀝끓());
	 c = Columns.Add(a.ai.뀲뀳(), Type.GetType(a.ai.뀧끕()));
	 c.Caption = a.ai.뀲뀀();
	 c = Columns.Add(a.ai.뀲꿼(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀲끯();
	 c.MaxLength = 10;
	ACCION_ = a.ai.끣();
	 c = Columns.Add(a.ai.끌끥(), Type.GetType(a.ai.뀧끕()));
	 c.Caption = a.ai.뀝뀓();
	 c = Columns.Add(a.ai.끠끪(), Type.GetType(a.ai.끮끥()));
	 c.Caption = a.ai.끣끣();
	 c = Columns.Add(a.ai.뀭뀑(), Type.GetType(a.ai.뀧끕()));
	 c.Caption = a.ai.끮뀹();
	 c = Columns.Add(a.ai.뀝끵(), Type.GetType(a.ai.끮끥()));
	 c.Caption = a.ai.뀝끁();
	 c = Columns.Add(a.ai.뀝끗(), Type.GetType(a.ai.끮끥()));
	 c.Caption = a.ai.뀝뀞();
	 c = Columns.Add(a.ai.뀌끦(), Type.GetType(a.ai.뀾끴()));
	 c.Caption = a.ai.뀌뀡();
	 c = Columns.Add(a.ai.뀌뀄(), Type.GetType(a.ai.뀂끤()));
	 c.Caption = a.ai.뀌뀮();
	 c = Columns.Add(a.ai.끮뀬(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.끣뀲();
	 c.MaxLength = 10240;
	OBSERV_ = a.ai.끣();
	 DataColumn[] PrimaryKeyColumns = new DataColumn[1] { Columns[a.ai.뀀()] };
	 PrimaryKey = PrimaryKeyColumns;
	// These two pairs are attached after the key is set and are not read anywhere in this class.
	// Both carry a.ai.뀀(), the string that names this table's key column, as their value.
	Columns[a.ai.뀭뀑()].ExtendedProperties.Add(a.ai.뀝뀉(), a.ai.뀀());
	Columns[a.ai.뀲뀳()].ExtendedProperties.Add(a.ai.뀝꿾(), a.ai.뀀());
	 }
	#endregion Funciones Locales
}
