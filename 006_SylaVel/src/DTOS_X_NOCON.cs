/*
 * Converts a pair of integers between properties and a one-row DataTable built on Tabla. The
 * constructor calls Nueva, which adds two non-null columns that together form the key and tags
 * both with extended properties. SetTable and SetProperty then move the pair into and out of that
 * single row.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;
public class DTOS_X_NOCON : Tabla
{
  public int NOCONT_ { get; set; }

  public int DESCUE_ { get; set; }

  public override void SetTable()
  {
    Rows.Clear();
    DataRow row = this.NewRow();
    row[a.ai.뀒끴()] = this.NOCONT_;
    row[a.ai.뀲끱()] = this.DESCUE_;
    this.Rows.Add(row);
  }

  public override void SetProperty(DataRow r)
  {
    try
    {
      // An empty table makes Rows[0] throw; the catch leaves both properties unchanged.
      if (r == null)
        r = this.Rows[0];
      this.NOCONT_ = FuncionesComunes.NNInt32(r[a.ai.뀒끴()]);
      this.DESCUE_ = FuncionesComunes.NNInt32(r[a.ai.뀲끱()]);
    }
    catch (Exception ex)
    {
    }
  }

  public DTOS_X_NOCON(Entorno ENr)
    : base(ENr)
  {
    this.Nueva();
  }

  private void Nueva()
  {
    this.TableName = a.ai.뀒끦();
    DataColumn dataColumn1 = this.Columns.Add(a.ai.뀒끴(), System.Type.GetType(a.ai.끮끥()));
    dataColumn1.Caption = a.ai.뀒끎();
    dataColumn1.AllowDBNull = false;
    DataColumn dataColumn2 = this.Columns.Add(a.ai.뀲끱(), System.Type.GetType(a.ai.끮끥()));
    dataColumn2.Caption = a.ai.뀲뀷();
    dataColumn2.AllowDBNull = false;
    // Both columns make up the key, so only the combination of the two values has to be unique.
    this.PrimaryKey = new DataColumn[2]
    {
      this.Columns[a.ai.뀒끴()],
      this.Columns[a.ai.뀲끱()]
    };
    this.Columns[a.ai.뀲끱()].ExtendedProperties.Add(a.ai.뀒뀰(), a.ai.뀻뀴());
    this.Columns[a.ai.뀒끴()].ExtendedProperties.Add(a.ai.꿸뀈(), a.ai.뀻뀴());
  }
}
