/*
 * Converts a three-integer record between properties and a one-row DataTable built on Tabla.
 * Nueva, called from the constructor, adds three columns that refuse nulls, makes all three the
 * key and tags each with an extended property. SetTable writes the properties as the only row, and
 * SetProperty reads a row, or the first row, back.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;
public class DTOS_X_CONT : Tabla
{
  public int ASIENT_ { get; set; }

  /// <summary>
  /// short is the C# alias of Int16, the type DET_LIQUIDACIONES_X_MONTO uses for its own REGLON_.
  /// </summary>
  public short REGLON_ { get; set; }

  public int DESCUE_ { get; set; }

  public override void SetTable()
  {
    Rows.Clear();
    DataRow row = this.NewRow();
    row[a.ai.뀣뀶()] = this.ASIENT_;
    row[a.ai.뀣끧()] = this.REGLON_;
    row[a.ai.뀲끱()] = this.DESCUE_;
    this.Rows.Add(row);
  }

  public override void SetProperty(DataRow r)
  {
    try
    {
      // If the table is empty, Rows[0] throws and the properties keep their old values.
      if (r == null)
        r = this.Rows[0];
      this.ASIENT_ = FuncionesComunes.NNInt32(r[a.ai.뀣뀶()]);
      this.REGLON_ = FuncionesComunes.NNInt16(r[a.ai.뀣끧()]);
      this.DESCUE_ = FuncionesComunes.NNInt32(r[a.ai.뀲끱()]);
    }
    catch (Exception ex)
    {
    }
  }

  public DTOS_X_CONT(Entorno ENr)
    : base(ENr)
  {
    this.Nueva();
  }

  private void Nueva()
  {
    this.TableName = a.ai.뀒끜();
    DataColumn dataColumn1 = this.Columns.Add(a.ai.뀣뀶(), System.Type.GetType(a.ai.끮끥()));
    dataColumn1.Caption = a.ai.뀾뀭();
    dataColumn1.AllowDBNull = false;
    DataColumn dataColumn2 = this.Columns.Add(a.ai.뀣끧(), System.Type.GetType(a.ai.뀧끕()));
    dataColumn2.Caption = a.ai.꿸뀊();
    dataColumn2.AllowDBNull = false;
    DataColumn dataColumn3 = this.Columns.Add(a.ai.뀲끱(), System.Type.GetType(a.ai.끮끥()));
    dataColumn3.Caption = a.ai.뀲뀷();
    dataColumn3.AllowDBNull = false;
    // Because every column is in the key, rows only have to differ in at least one of the three
    // values.
    this.PrimaryKey = new DataColumn[3]
    {
      this.Columns[a.ai.뀣뀶()],
      this.Columns[a.ai.뀣끧()],
      this.Columns[a.ai.뀲끱()]
    };
    // These two entries repeat, key and value, the ones DET_LIQUIDACIONES_X_MONTO adds to its
    // ASIENT_ and REGLON_ columns.
    this.Columns[a.ai.뀣뀶()].ExtendedProperties.Add(a.ai.꿸끵(), a.ai.뀣뀶());
    this.Columns[a.ai.뀣끧()].ExtendedProperties.Add(a.ai.꿸끵(), a.ai.뀣끧());
    this.Columns[a.ai.뀲끱()].ExtendedProperties.Add(a.ai.뀒뀰(), a.ai.뀻뀴());
  }
}
