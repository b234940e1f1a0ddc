/*
 * Converts a nine-field record between properties and a one-row DataTable built on Tabla. The
 * constructor calls Nueva, which adds the columns, gives the three text columns maximum lengths of
 * 20, 250 and 100, seeds the matching string properties, keys the table on NUMINT_ and tags two
 * columns. SetTable clears the table and writes one row, passing each string through Left with the
 * column's limit first; SetProperty reads a row, or the first row, back into the properties.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;
public class DET_TIPOS_CONTRATOS : Tabla
{
  public int NUMINT_ { get; set; }

  public Int16 NUMTIP_ { get; set; }

  public Int16 DESDE_ { get; set; }

  public Int16 HASTA_ { get; set; }

  public decimal CANTID_ { get; set; }

  public string CODART_ { get; set; }

  public string DESCRI_ { get; set; }

  public decimal MONTO_ { get; set; }

  public string FORMUL_ { get; set; }

  public override void SetTable()
  {
    Rows.Clear();
    DataRow row = this.NewRow();
    row[a.ai.뀻뀴()] = this.NUMINT_;
    row[a.ai.뀩()] = this.NUMTIP_;
    row[a.ai.끮꿹()] = this.DESDE_;
    row[a.ai.끮뀻()] = this.HASTA_;
    row[a.ai.끣뀋()] = this.CANTID_;
    // The caps passed to Left here (20, 250, 100) equal the MaxLength values set in Nueva, which
    // DataColumn enforces when a string is assigned.
    row[a.ai.뀭뀚()] = FuncionesComunes.Left(this.CODART_, 20);
    row[a.ai.뀨끦()] = FuncionesComunes.Left(this.DESCRI_, 250);
    row[a.ai.뀤뀾()] = this.MONTO_;
    row[a.ai.끆뀁()] = FuncionesComunes.Left(this.FORMUL_, 100);
    this.Rows.Add(row);
  }

  public override void SetProperty(DataRow r)
  {
    try
    {
      // With no rows, Rows[0] throws and the catch leaves every property at its previous value.
      if (r == null)
        r = this.Rows[0];
      this.NUMINT_ = FuncionesComunes.NNInt32(r[a.ai.뀻뀴()]);
      this.NUMTIP_ = FuncionesComunes.NNInt16(r[a.ai.뀩()]);
      this.DESDE_ = FuncionesComunes.NNInt16(r[a.ai.끮꿹()]);
      this.HASTA_ = FuncionesComunes.NNInt16(r[a.ai.끮뀻()]);
      this.CANTID_ = FuncionesComunes.NNDecimal(r[a.ai.끣뀋()]);
      this.CODART_ = FuncionesComunes.NNString(r[a.ai.뀭뀚()]);
      this.DESCRI_ = FuncionesComunes.NNString(r[a.ai.뀨끦()]);
      this.MONTO_ = FuncionesComunes.NNDecimal(r[a.ai.뀤뀾()]);
      this.FORMUL_ = FuncionesComunes.NNString(r[a.ai.끆뀁()]);
    }
    catch (Exception ex)
    {
    }
  }

  public DET_TIPOS_CONTRATOS(Entorno ENr)
    : base(ENr)
  {
    this.Nueva();
  }

  private void Nueva()
  {
    this.TableName = a.ai.뀒뀷();
    DataColumn dataColumn1 = this.Columns.Add(a.ai.뀻뀴(), System.Type.GetType(a.ai.끮끥()));
    dataColumn1.Caption = a.ai.끣끣();
    dataColumn1.AllowDBNull = false;
    DataColumn dataColumn2 = this.Columns.Add(a.ai.뀩(), System.Type.GetType(a.ai.뀧끕()));
    dataColumn2.Caption = a.ai.뀒끑();
    DataColumn dataColumn3 = this.Columns.Add(a.ai.끮꿹(), System.Type.GetType(a.ai.뀧끕()));
    dataColumn3.Caption = a.ai.뀨뀴();
    DataColumn dataColumn4 = this.Columns.Add(a.ai.끮뀻(), System.Type.GetType(a.ai.뀧끕()));
    dataColumn4.Caption = a.ai.뀨꿶();
    DataColumn dataColumn5 = this.Columns.Add(a.ai.끣뀋(), System.Type.GetType(a.ai.뀻끬()));
    dataColumn5.Caption = a.ai.끣끪();
    DataColumn dataColumn6 = this.Columns.Add(a.ai.뀭뀚(), System.Type.GetType(a.ai.뀟끦()));
    dataColumn6.Caption = a.ai.뀨뀂();
    dataColumn6.MaxLength = 20;
    // Each string property is seeded with the same a.ai value right after its column is added, so
    // a new instance hands this value to Left in SetTable instead of null.
    this.CODART_ = a.ai.끣();
    DataColumn dataColumn7 = this.Columns.Add(a.ai.뀨끦(), System.Type.GetType(a.ai.뀟끦()));
    dataColumn7.Caption = a.ai.뀨뀣();
    dataColumn7.MaxLength = 250;
    this.DESCRI_ = a.ai.끣();
    DataColumn dataColumn8 = this.Columns.Add(a.ai.뀤뀾(), System.Type.GetType(a.ai.뀻끬()));
    dataColumn8.Caption = a.ai.뀤끞();
    DataColumn dataColumn9 = this.Columns.Add(a.ai.끆뀁(), System.Type.GetType(a.ai.뀟끦()));
    dataColumn9.Caption = a.ai.끆뀢();
    dataColumn9.MaxLength = 100;
    this.FORMUL_ = a.ai.끣();
    // Only NUMINT_ is keyed and non-null; the other columns accept DBNull, although SetTable
    // writes a value to every column.
    this.PrimaryKey = new DataColumn[1]
    {
      this.Columns[a.ai.뀻뀴()]
    };
    this.Columns[a.ai.뀭뀚()].ExtendedProperties.Add(a.ai.뀣끯(), a.ai.뀃());
    this.Columns[a.ai.뀩()].ExtendedProperties.Add(a.ai.끞뀤(), a.ai.뀀());
  }
}
