/*
 * Maps a ten-field record between properties and a one-row table keyed on a 32-bit account number.
 * The record has eight text fields with lengths from 10 to 1024 and one short number. Nueva,
 * called from the constructor, declares each column with caption and MaxLength, tags the key
 * column with an extended property, and seeds every string property from a.ai.끣(). SetTable
 * replaces the table's content with one row built from the properties, and SetProperty reads a
 * row, or the first when null, back in the same order.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class TRANSPORTES : SylaVel.Tabla
{
	#region Datos
	 public Int32 CUENTA_ { get; set; }
	 public String NOMBRE_ { get; set; }
	 public String CUIT_ { get; set; }
	 public String DOMICI_ { get; set; }
	 public String LOCALI_ { get; set; }
	 public String TELEFO_ { get; set; }
	 public String SALIDA_ { get; set; }
	 public String OBSERV_ { get; set; }
	 public Int16 PRIORI_ { get; set; }
	 public String COLOR_ { get; set; }
	#endregion Datos
	#region Procedimientos
	public override void SetTable()
	 {
	 Rows.Clear();
	 DataRow r = NewRow();
	r[a.ai.끆꿼()] = CUENTA_;
	r[a.ai.뀻뀙()] = Left(NOMBRE_,40);
	// Each Left length equals its column's MaxLength in Nueva (13 here, 1024 for the note), so
	// changing one means changing the other.
	r[a.ai.끮뀇()] = Left(CUIT_,13);
	r[a.ai.뀤끃()] = Left(DOMICI_,100);
	r[a.ai.끌뀪()] = Left(LOCALI_,60);
	r[a.ai.끌뀂()] = Left(TELEFO_,60);
	r[a.ai.뀝뀜()] = Left(SALIDA_,100);
	r[a.ai.끮뀬()] = Left(OBSERV_,1024);
	r[a.ai.뀌끎()] = PRIORI_;
	r[a.ai.끆끡()] = Left(COLOR_,10);
	 Rows.Add(r);
	 }
	public override void SetProperty(DataRow r)
	 {
	 try
	  {
	  if (r == null) r = Rows[0];
	// The key is read from a.ai.끆꿼(), not from the a.ai.뀀() column the TIPO_ classes use. A
	// failure at any step keeps the earlier assignments and skips the rest.
	CUENTA_ = NNInt32(r[a.ai.끆꿼()]);
	NOMBRE_ = NNString(r[a.ai.뀻뀙()]);
	CUIT_ = NNString(r[a.ai.끮뀇()]);
	DOMICI_ = NNString(r[a.ai.뀤끃()]);
	LOCALI_ = NNString(r[a.ai.끌뀪()]);
	TELEFO_ = NNString(r[a.ai.끌뀂()]);
	SALIDA_ = NNString(r[a.ai.뀝뀜()]);
	OBSERV_ = NNString(r[a.ai.끮뀬()]);
	PRIORI_ = NNInt16(r[a.ai.뀌끎()]);
	COLOR_ = NNString(r[a.ai.끆끡()]);
	  }
	 catch (Exception ex) {}
	 }
	#endregion Procedimientos
	#region Constructores/Destructores
	public TRANSPORTES(SylaVel.Entorno ENr) : base(ENr)
	{
	Nueva();
	}
	#endregion Constructores/Destructores
	#region Funciones Locales
	private void Nueva()
	 {
	 TableName = a.ai.뀨뀸();
	DataColumn c = Columns.Add(a.ai.끆꿼(), Type.GetType(a.ai.끮끥()));
	 c.Caption = a.ai.끆끊();
	 c.AllowDBNull = false;
	 Columns[a.ai.끆꿼()].ExtendedProperties.Add(a.ai.뀂뀰(), a.ai.뀝끈());
	 c = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀧끨();
	 c.MaxLength = 40;
	NOMBRE_ = a.ai.끣();
	 c = Columns.Add(a.ai.끮뀇(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀌뀼();
	 c.MaxLength = 13;
	CUIT_ = a.ai.끣();
	 c = Columns.Add(a.ai.뀤끃(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀾뀗();
	 c.MaxLength = 100;
	DOMICI_ = a.ai.끣();
	 c = Columns.Add(a.ai.끌뀪(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀾뀈();
	 c.MaxLength = 60;
	LOCALI_ = a.ai.끣();
	 c = Columns.Add(a.ai.끌뀂(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.끌끄();
	 c.MaxLength = 60;
	TELEFO_ = a.ai.끣();
	 c = Columns.Add(a.ai.뀝뀜(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.뀝끧();
	 c.MaxLength = 100;
	SALIDA_ = a.ai.끣();
	 c = Columns.Add(a.ai.끮뀬(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.끣뀲();
	 c.MaxLength = 1024;
	OBSERV_ = a.ai.끣();
	 c = Columns.Add(a.ai.뀌끎(), Type.GetType(a.ai.뀧끕()));
	 c.Caption = a.ai.뀌뀠();
	 c = Columns.Add(a.ai.끆끡(), Type.GetType(a.ai.뀟끦()));
	 c.Caption = a.ai.끆끒();
	 c.MaxLength = 10;
	COLOR_ = a.ai.끣();
	 DataColumn[] PrimaryKeyColumns = new DataColumn[1] { Columns[a.ai.끆꿼()] };
	 PrimaryKey = PrimaryKeyColumns;
	 }
	#endregion Funciones Locales
}
