/*
 * Converts a ten-field record between properties and a one-row DataTable built on Tabla. The
 * constructor runs Nueva, which adds the columns, limits the five text columns to 100, 100, 40, 10
 * and 40 characters, seeds the matching string properties, keys the table on NUMERO_ and tags
 * three columns with extended properties. SetTable clears the table and writes the properties into
 * one new row, trimming each string with Left to its column's limit. SetProperty reads a row, or
 * the first row, back into the properties.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;
public class DOMICILIOS : Tabla
{
  public int NUMERO_ { get; set; }

  public int CUENTA_ { get; set; }

  public string NOMBRE_ { get; set; }

  public string DOMICI_ { get; set; }

  public string BARRIO_ { get; set; }

  public int LOCALI_ { get; set; }

  public string CODPOS_ { get; set; }

  public string TELEFO_ { get; set; }

  public int TRANSP_ { get; set; }

  public Int16 CODAFI_ { get; set; }

  public override void SetTable()
  {
    Rows.Clear();
    DataRow row = this.NewRow();
    row[a.ai.뀀()] = this.NUMERO_;
    row[a.ai.끆꿼()] = this.CUENTA_;
    // Each cap in this method (100, 100, 40, 10, 40) equals the MaxLength that Nueva gives the
    // same column, so the value written stays within the length check DataColumn applies on
    // assignment.
    row[a.ai.뀻뀙()] = FuncionesComunes.Left(this.NOMBRE_, 100);
    row[a.ai.뀤끃()] = FuncionesComunes.Left(this.DOMICI_, 100);
    row[a.ai.끌꿼()] = FuncionesComunes.Left(this.BARRIO_, 40);
    row[a.ai.끌뀪()] = this.LOCALI_;
    row[a.ai.끌끅()] = FuncionesComunes.Left(this.CODPOS_, 10);
    row[a.ai.끌뀂()] = FuncionesComunes.Left(this.TELEFO_, 40);
    row[a.ai.끌끃()] = this.TRANSP_;
    row[a.ai.끣뀔()] = this.CODAFI_;
    this.Rows.Add(row);
  }

  public override void SetProperty(DataRow r)
  {
    try
    {
      // On an empty table, Rows[0] throws and the catch keeps every property unchanged. If a later
      // read throws instead, the properties before it are already updated.
      if (r == null)
        r = this.Rows[0];
      this.NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
      this.CUENTA_ = FuncionesComunes.NNInt32(r[a.ai.끆꿼()]);
      this.NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
      this.DOMICI_ = FuncionesComunes.NNString(r[a.ai.뀤끃()]);
      this.BARRIO_ = FuncionesComunes.NNString(r[a.ai.끌꿼()]);
      this.LOCALI_ = FuncionesComunes.NNInt32(r[a.ai.끌뀪()]);
      this.CODPOS_ = FuncionesComunes.NNString(r[a.ai.끌끅()]);
      this.TELEFO_ = FuncionesComunes.NNString(r[a.ai.끌뀂()]);
      this.TRANSP_ = FuncionesComunes.NNInt32(r[a.ai.끌끃()]);
      this.CODAFI_ = FuncionesComunes.NNInt16(r[a.ai.끣뀔()]);
    }
    catch (Exception ex)
    {
    }
  }

  public DOMICILIOS(Entorno ENr)
    : base(ENr)
  {
    this.Nueva();
  }

  private void Nueva()
  {
    this.TableName = a.ai.뀧뀶();
    DataColumn dataColumn1 = this.Columns.Add(a.ai.뀀(), System.Type.GetType(a.ai.끮끥()));
    dataColumn1.Caption = a.ai.뀧끗();
    dataColumn1.AllowDBNull = false;
    DataColumn dataColumn2 = this.Columns.Add(a.ai.끆꿼(), System.Type.GetType(a.ai.끮끥()));
    dataColumn2.Caption = a.ai.끆끊();
    DataColumn dataColumn3 = this.Columns.Add(a.ai.뀻뀙(), System.Type.GetType(a.ai.뀟끦()));
    dataColumn3.Caption = a.ai.뀧끨();
    dataColumn3.MaxLength = 100;
    // The five string properties are seeded with the same a.ai value, one after each text column
    // is added, so a new instance passes this value to Left rather than null.
    this.NOMBRE_ = a.ai.끣();
    DataColumn dataColumn4 = this.Columns.Add(a.ai.뀤끃(), System.Type.GetType(a.ai.뀟끦()));
    dataColumn4.Caption = a.ai.뀾뀗();
    dataColumn4.MaxLength = 100;
    this.DOMICI_ = a.ai.끣();
    DataColumn dataColumn5 = this.Columns.Add(a.ai.끌꿼(), System.Type.GetType(a.ai.뀟끦()));
    dataColumn5.Caption = a.ai.끌끜();
    dataColumn5.MaxLength = 40;
    this.BARRIO_ = a.ai.끣();
    DataColumn dataColumn6 = this.Columns.Add(a.ai.끌뀪(), System.Type.GetType(a.ai.끮끥()));
    dataColumn6.Caption = a.ai.뀾뀈();
    DataColumn dataColumn7 = this.Columns.Add(a.ai.끌끅(), System.Type.GetType(a.ai.뀟끦()));
    dataColumn7.Caption = a.ai.끌뀰();
    dataColumn7.MaxLength = 10;
    this.CODPOS_ = a.ai.끣();
    DataColumn dataColumn8 = this.Columns.Add(a.ai.끌뀂(), System.Type.GetType(a.ai.뀟끦()));
    dataColumn8.Caption = a.ai.끌끄();
    dataColumn8.MaxLength = 40;
    this.TELEFO_ = a.ai.끣();
    DataColumn dataColumn9 = this.Columns.Add(a.ai.끌끃(), System.Type.GetType(a.ai.끮끥()));
    dataColumn9.Caption = a.ai.끌꿷();
    DataColumn dataColumn10 = this.Columns.Add(a.ai.끣뀔(), System.Type.GetType(a.ai.뀧끕()));
    dataColumn10.Caption = a.ai.뀒뀔();
    // NUMERO_ is the only key column; every other column accepts DBNull.
    this.PrimaryKey = new DataColumn[1]
    {
      this.Columns[a.ai.뀀()]
    };
    this.Columns[a.ai.끆꿼()].ExtendedProperties.Add(a.ai.뀣뀢(), a.ai.뀻뀴());
    this.Columns[a.ai.끌뀪()].ExtendedProperties.Add(a.ai.끌뀱(), a.ai.뀀());
    // The value stored for TRANSP_ is the same a.ai call that names the CUENTA_ column.
    this.Columns[a.ai.끌끃()].ExtendedProperties.Add(a.ai.뀤뀎(), a.ai.끆꿼());
  }
}
