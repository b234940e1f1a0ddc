/*
 * Mirrors an eight-field record, three short numbers and five strings of up to 40 characters, as a
 * one-row table keyed on the number. The constructor's call to Nueva defines each column with its
 * caption and length and seeds the five strings. SetTable rebuilds the single row from the
 * properties, and SetProperty reads a row, or the first when null, back in the same column order.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class TIPO_RELACIONES : SylaVel.Tabla
{
	#region Datos
	 public Int16 NUMERO_ { get; set; }
	 public String NOMBRE_ { get; set; }
	 public Int16 ORDTAB_ { get; set; }
	 public String ORIDAT_ { get; set; }
	 public String CAPPRO_ { get; set; }
	 public String CAPSOL_ { get; set; }
	 public String CAPRES_ { get; set; }
	 public Int16 TIPCUE_ { get; set; }
	#endregion Datos
	#region Procedimientos
	public override void SetTable()
	 {
	 Rows.Clear();
	 DataRow r = NewRow();
	r[a.ai.뀀()] = NUMERO_;
	// Each string passes through Left with 40, the same figure as its column's MaxLength in Nueva,
	// so both numbers have to change together.
	r[a.ai.뀻뀙()] = Left(NOMBRE_,40);
	r[a.ai.뀝뀼()] = ORDTAB_;
	r[a.ai.뀝뀱()] = Left(ORIDAT_,40);
	r[a.ai.뀝뀬()] = Left(CAPPRO_,40);
	r[a.ai.뀝뀶()] = Left(CAPSOL_,40);
	r[a.ai.뀝끰()] = Left(CAPRES_,40);
	r[a.ai.뀤끟()] = TIPCUE_;
	 Rows.Add(r);
	 }
	public override void SetProperty(DataRow r)
	 {
	 try
	  {
	  // Assignments run in column order. If one conversion throws, the catch leaves the earlier
	  // properties updated and the later ones unchanged.
	  if (r == null) r = Rows[0];
	NUMERO_ = NNInt16(r[a.ai.뀀()]);
	NOMBRE_ = NNString(r[a.ai.뀻뀙()]);
	ORDTAB_ = NNInt16(r[a.ai.뀝뀼()]);
	ORIDAT_ = NNString(r[a.ai.뀝뀱()]);
	CAPPRO_ = NNString(r[a.ai.뀝뀬()]);
	CAPSOL_ = NNString(r[a.ai.뀝뀶()]);
	CAPRES_ = NNString(r[a.ai.뀝끰()]);
	TIPCUE_ = NNInt16(r[a.ai.뀤끟()]);
	  }
	 catch (Exception ex) {}
	 }
	#endregion Procedimientos
	#region Constructores/Destructores
	public TIPO_RELACIONES(SylaVel.Entorno ENr) : base(ENr)
	{
	Nueva();
	}
	#endregion Constructores/Destructores
	#region Funciones Locales
	private void Nueva()
	 {
	 TableName = a.ai.뀝뀽();
	DataColumn c = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.뀧끕()));
	 c.Caption = a.ai.뀧끗();
	 c.AllowDBNull = false;
	 c = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀧끨();
	 c.MaxLength = 40;
	NOMBRE_ = a.ai.끣();
	 c = Columns.Add(a.ai.뀝뀼(), Type.GetType(a.ai.뀧끕()));
	 c.Caption = a.ai.뀝끬();
	 c = Columns.Add(a.ai.뀝뀱(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀝끚();
	 c.MaxLength = 40;
	ORIDAT_ = a.ai.끣();
	 c = Columns.Add(a.ai.뀝뀬(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀝끒();
	 c.MaxLength = 40;
	CAPPRO_ = a.ai.끣();
	 c = Columns.Add(a.ai.뀝뀶(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀝끪();
	 c.MaxLength = 40;
	CAPSOL_ = a.ai.끣();
	 c = Columns.Add(a.ai.뀝끰(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀝뀐();
	 c.MaxLength = 40;
	CAPRES_ = a.ai.끣();
	 c = Columns.Add(a.ai.뀤끟(), Type.GetType(a.ai.뀧끕()));
	 c.Caption = a.ai.뀤끵();
	 // Only the number column is the key and forbids nulls; the other seven columns accept them.
	 DataColumn[] PrimaryKeyColumns = new DataColumn[1] { Columns[a.ai.뀀()] };
	 PrimaryKey = PrimaryKeyColumns;
	 }
	#endregion Funciones Locales
}
