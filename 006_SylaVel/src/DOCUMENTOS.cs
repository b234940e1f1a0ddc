/*
 * Converts a two-field record, a number and a name, between properties and a one-row DataTable
 * built on Tabla. Nueva, called from the constructor, adds the columns, limits the name to 40
 * characters, seeds NOMBRE_ and keys the table on NUMERO_. SetTable and SetProperty then copy
 * values in and out of that single row.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;
public class DOCUMENTOS : Tabla
{
  public Int16 NUMERO_ { get; set; }

  public string NOMBRE_ { get; set; }

  public override void SetTable()
  {
    Rows.Clear();
    DataRow row = this.NewRow();
    row[a.ai.뀀()] = this.NUMERO_;
    // The cap of 40 matches the MaxLength that Nueva sets on this column.
    row[a.ai.뀻뀙()] = FuncionesComunes.Left(this.NOMBRE_, 40);
    this.Rows.Add(row);
  }

  public override void SetProperty(DataRow r)
  {
    try
    {
      // If the table is empty, the exception from Rows[0] is swallowed and both properties are
      // left as they were.
      if (r == null)
        r = this.Rows[0];
      this.NUMERO_ = FuncionesComunes.NNInt16(r[a.ai.뀀()]);
      this.NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
    }
    catch (Exception ex)
    {
    }
  }

  public DOCUMENTOS(Entorno ENr)
    : base(ENr)
  {
    this.Nueva();
  }

  private void Nueva()
  {
    this.TableName = a.ai.뀒뀖();
    DataColumn dataColumn1 = this.Columns.Add(a.ai.뀀(), System.Type.GetType(a.ai.뀧끕()));
    dataColumn1.Caption = a.ai.뀧끗();
    dataColumn1.AllowDBNull = false;
    DataColumn dataColumn2 = this.Columns.Add(a.ai.뀻뀙(), System.Type.GetType(a.ai.뀟끦()));
    dataColumn2.Caption = a.ai.뀧끨();
    dataColumn2.MaxLength = 40;
    this.NOMBRE_ = a.ai.끣();
    this.PrimaryKey = new DataColumn[1]
    {
      this.Columns[a.ai.뀀()]
    };
  }
}
