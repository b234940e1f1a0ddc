/*
 * Converts a numbered name record between properties and a one-row DataTable built on Tabla. The
 * constructor runs Nueva, which adds a number column and a name column limited to 40 characters,
 * seeds NOMBRE_, marks both columns as refusing nulls and keys the table on NUMERO_. SetTable
 * writes the properties as the only row, and SetProperty reads a row, or the first row, back.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;
public class EMPRESAORIGEN : Tabla
{
  public Int16 NUMERO_ { get; set; }

  public string NOMBRE_ { get; set; }

  public override void SetTable()
  {
    Rows.Clear();
    DataRow row = this.NewRow();
    row[a.ai.뀀()] = this.NUMERO_;
    // The cap of 40 matches the MaxLength set on this column in Nueva.
    row[a.ai.뀻뀙()] = FuncionesComunes.Left(this.NOMBRE_, 40);
    this.Rows.Add(row);
  }

  public override void SetProperty(DataRow r)
  {
    try
    {
      // With an empty table, Rows[0] throws and both properties stay as they were.
      if (r == null)
        r = this.Rows[0];
      this.NUMERO_ = FuncionesComunes.NNInt16(r[a.ai.뀀()]);
      this.NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
    }
    catch (Exception ex)
    {
    }
  }

  public EMPRESAORIGEN(Entorno ENr)
    : base(ENr)
  {
    this.Nueva();
  }

  private void Nueva()
  {
    this.TableName = a.ai.뀒뀸();
    DataColumn dataColumn1 = this.Columns.Add(a.ai.뀀(), System.Type.GetType(a.ai.뀧끕()));
    dataColumn1.Caption = a.ai.뀧끗();
    dataColumn1.AllowDBNull = false;
    DataColumn dataColumn2 = this.Columns.Add(a.ai.뀻뀙(), System.Type.GetType(a.ai.뀟끦()));
    dataColumn2.Caption = a.ai.뀧끨();
    dataColumn2.MaxLength = 40;
    this.NOMBRE_ = a.ai.끣();
    // Setting AllowDBNull after the seed value causes no conflict, because the table has no rows
    // yet. Unlike DOCUMENTOS, the name column here also refuses DBNull.
    dataColumn2.AllowDBNull = false;
    this.PrimaryKey = new DataColumn[1]
    {
      this.Columns[a.ai.뀀()]
    };
  }
}
