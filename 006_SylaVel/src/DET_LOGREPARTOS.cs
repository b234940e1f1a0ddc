/*
 * Converts a three-integer record between properties and a one-row DataTable built on Tabla. The
 * constructor calls Nueva to create the columns, a two-column key and extended properties before
 * SetTable or SetProperty can use them. SetTable replaces all rows with one row built from the
 * properties, and SetProperty reads a given row, or the first row, back into the properties.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;
public class DET_LOGREPARTOS : Tabla
{
  public int NUMRTO_ { get; set; }

  public int BULTO_ { get; set; }

  public int ORDEN_ { get; set; }

  public override void SetTable()
  {
    Rows.Clear();
    DataRow row = this.NewRow();
    row[a.ai.뀒꿽()] = this.NUMRTO_;
    row[a.ai.뀒끱()] = this.BULTO_;
    row[a.ai.뀻끙()] = this.ORDEN_;
    this.Rows.Add(row);
  }

  public override void SetProperty(DataRow r)
  {
    try
    {
      // If the table is empty, Rows[0] throws and the swallowed exception leaves the properties
      // unchanged.
      if (r == null)
        r = this.Rows[0];
      this.NUMRTO_ = FuncionesComunes.NNInt32(r[a.ai.뀒꿽()]);
      this.BULTO_ = FuncionesComunes.NNInt32(r[a.ai.뀒끱()]);
      this.ORDEN_ = FuncionesComunes.NNInt32(r[a.ai.뀻끙()]);
    }
    catch (Exception ex)
    {
    }
  }

  public DET_LOGREPARTOS(Entorno ENr)
    : base(ENr)
  {
    this.Nueva();
  }

  private void Nueva()
  {
    this.TableName = a.ai.뀒끖();
    DataColumn dataColumn1 = this.Columns.Add(a.ai.뀒꿽(), System.Type.GetType(a.ai.끮끥()));
    dataColumn1.Caption = a.ai.뀒뀩();
    dataColumn1.AllowDBNull = false;
    DataColumn dataColumn2 = this.Columns.Add(a.ai.뀒끱(), System.Type.GetType(a.ai.끮끥()));
    dataColumn2.Caption = a.ai.뀒끍();
    dataColumn2.AllowDBNull = false;
    DataColumn dataColumn3 = this.Columns.Add(a.ai.뀻끙(), System.Type.GetType(a.ai.끮끥()));
    dataColumn3.Caption = a.ai.뀌뀉();
    // Only NUMRTO_ and BULTO_ form the key. ORDEN_ is not keyed and is not marked AllowDBNull
    // false, so it is the only column here that accepts DBNull.
    this.PrimaryKey = new DataColumn[2]
    {
      this.Columns[a.ai.뀒꿽()],
      this.Columns[a.ai.뀒끱()]
    };
    this.Columns[a.ai.뀒꿽()].ExtendedProperties.Add(a.ai.뀒끫(), a.ai.뀀());
    this.Columns[a.ai.뀒끱()].ExtendedProperties.Add(a.ai.꿸뀮(), a.ai.뀻뀴());
  }
}
