/*
 * Converts one record of five numeric values between public properties and a one-row DataTable
 * that derives from Tabla. The constructor runs Nueva, which names the table, adds five columns
 * that refuse nulls, sets a four-column primary key and attaches extended properties; SetTable and
 * SetProperty index rows by those same column names, so they rely on Nueva having run. SetTable
 * writes the properties into a new row, and SetProperty reads a given row, or the first row, back
 * into the properties.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;
public class DET_LIQUIDACIONES_X_MONTO : Tabla
{
  public int DETREM_ { get; set; }

  public int ASIENT_ { get; set; }

  public Int16 REGLON_ { get; set; }

  public decimal MONTO_ { get; set; }

  public int COMLIQ_ { get; set; }

  /// <summary>
  /// The table is cleared first, so afterwards it holds exactly this one row and the primary key
  /// cannot clash with a leftover row.
  /// </summary>
  public override void SetTable()
  {
    Rows.Clear();
    DataRow row = this.NewRow();
    row[a.ai.뀒끃()] = this.DETREM_;
    row[a.ai.뀣뀶()] = this.ASIENT_;
    row[a.ai.뀣끧()] = this.REGLON_;
    row[a.ai.뀤뀾()] = this.MONTO_;
    row[a.ai.뀒끐()] = this.COMLIQ_;
    this.Rows.Add(row);
  }

  public override void SetProperty(DataRow r)
  {
    try
    {
      // With no row passed in, the first table row is read instead. If the table is empty, Rows[0]
      // throws, the catch swallows it, and every property keeps its old value.
      if (r == null)
        r = this.Rows[0];
      // If a read throws partway through, properties assigned before it keep their new values and
      // the rest keep their old ones.
      this.DETREM_ = FuncionesComunes.NNInt32(r[a.ai.뀒끃()]);
      this.ASIENT_ = FuncionesComunes.NNInt32(r[a.ai.뀣뀶()]);
      this.REGLON_ = FuncionesComunes.NNInt16(r[a.ai.뀣끧()]);
      this.MONTO_ = FuncionesComunes.NNDecimal(r[a.ai.뀤뀾()]);
      this.COMLIQ_ = FuncionesComunes.NNInt32(r[a.ai.뀒끐()]);
    }
    catch (Exception ex)
    {
    }
  }

  public DET_LIQUIDACIONES_X_MONTO(Entorno ENr)
    : base(ENr)
  {
    this.Nueva();
  }

  private void Nueva()
  {
    this.TableName = a.ai.뀒끀();
    DataColumn dataColumn1 = this.Columns.Add(a.ai.뀒끃(), System.Type.GetType(a.ai.끮끥()));
    dataColumn1.Caption = a.ai.뀒끉();
    dataColumn1.AllowDBNull = false;
    DataColumn dataColumn2 = this.Columns.Add(a.ai.뀣뀶(), System.Type.GetType(a.ai.끮끥()));
    dataColumn2.Caption = a.ai.뀾뀭();
    dataColumn2.AllowDBNull = false;
    DataColumn dataColumn3 = this.Columns.Add(a.ai.뀣끧(), System.Type.GetType(a.ai.뀧끕()));
    dataColumn3.Caption = a.ai.꿸뀊();
    dataColumn3.AllowDBNull = false;
    DataColumn dataColumn4 = this.Columns.Add(a.ai.뀤뀾(), System.Type.GetType(a.ai.뀻끬()));
    dataColumn4.Caption = a.ai.뀤끞();
    dataColumn4.AllowDBNull = false;
    DataColumn dataColumn5 = this.Columns.Add(a.ai.뀒끐(), System.Type.GetType(a.ai.끮끥()));
    dataColumn5.Caption = a.ai.뀒뀚();
    dataColumn5.AllowDBNull = false;
    // MONTO_ is the only column outside the key, so no two rows may share all four keyed values.
    this.PrimaryKey = new DataColumn[4]
    {
      this.Columns[a.ai.뀒끃()],
      this.Columns[a.ai.뀣뀶()],
      this.Columns[a.ai.뀣끧()],
      this.Columns[a.ai.뀒끐()]
    };
    this.Columns[a.ai.뀣뀶()].ExtendedProperties.Add(a.ai.꿸끵(), a.ai.뀣뀶());
    this.Columns[a.ai.뀣끧()].ExtendedProperties.Add(a.ai.꿸끵(), a.ai.뀣끧());
    this.Columns[a.ai.뀒끐()].ExtendedProperties.Add(a.ai.끆뀫(), a.ai.뀣뀶());
    this.Columns[a.ai.뀒끃()].ExtendedProperties.Add(a.ai.꿸뀈(), a.ai.뀻뀴());
  }
}
