/*
 * Converts a pair of integers between two properties and a one-row DataTable built on Tabla. The
 * constructor runs Nueva to add the two columns, which refuse nulls and form the key together.
 * After that, SetTable writes the pair as the only row, and SetProperty reads a row, or the first
 * row, back.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;
public class DET_PRECUO : Tabla
{
  public int PRESEN_ { get; set; }

  public int ASICUO_ { get; set; }

  public override void SetTable()
  {
    Rows.Clear();
    DataRow row = this.NewRow();
    row[a.ai.끣뀴()] = this.PRESEN_;
    row[a.ai.뀒꿶()] = this.ASICUO_;
    this.Rows.Add(row);
  }

  public override void SetProperty(DataRow r)
  {
    try
    {
      // An empty table makes Rows[0] throw; the exception is swallowed and both properties stay
      // unchanged.
      if (r == null)
        r = this.Rows[0];
      this.PRESEN_ = FuncionesComunes.NNInt32(r[a.ai.끣뀴()]);
      this.ASICUO_ = FuncionesComunes.NNInt32(r[a.ai.뀒꿶()]);
    }
    catch (Exception ex)
    {
    }
  }

  public DET_PRECUO(Entorno ENr)
    : base(ENr)
  {
    this.Nueva();
  }

  private void Nueva()
  {
    this.TableName = a.ai.뀒끘();
    DataColumn dataColumn1 = this.Columns.Add(a.ai.끣뀴(), System.Type.GetType(a.ai.끮끥()));
    dataColumn1.Caption = a.ai.끣끒();
    dataColumn1.AllowDBNull = false;
    DataColumn dataColumn2 = this.Columns.Add(a.ai.뀒꿶(), System.Type.GetType(a.ai.끮끥()));
    dataColumn2.Caption = a.ai.뀒뀺();
    dataColumn2.AllowDBNull = false;
    // Neither column must be unique on its own; only the combined pair must be.
    this.PrimaryKey = new DataColumn[2]
    {
      this.Columns[a.ai.끣뀴()],
      this.Columns[a.ai.뀒꿶()]
    };
    // Both columns get the same extended property key and value.
    this.Columns[a.ai.뀒꿶()].ExtendedProperties.Add(a.ai.끆뀫(), a.ai.뀣뀶());
    this.Columns[a.ai.끣뀴()].ExtendedProperties.Add(a.ai.끆뀫(), a.ai.뀣뀶());
  }
}
