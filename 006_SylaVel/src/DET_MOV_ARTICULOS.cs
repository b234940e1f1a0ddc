/*
 * Converts a nine-field record between properties and a one-row DataTable built on Tabla. Nueva,
 * called from the constructor, names the table, adds typed columns with captions, limits the text
 * column to 20 characters, seeds ARTICU_ with a starting value, keys the table on NUMERO_ and tags
 * four columns with extended properties. SetTable clears the table and writes the properties into
 * a single new row; SetProperty copies a row, or the first row, back. Both methods index rows by
 * the same a.ai calls that Nueva uses as column names.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;
public class DET_MOV_ARTICULOS : Tabla
{
  public int NUMERO_ { get; set; }

  public int NROINT_ { get; set; }

  public string ARTICU_ { get; set; }

  public decimal CANTID_ { get; set; }

  public int CTRCOM_ { get; set; }

  public int TRANID_ { get; set; }

  public decimal STKFIS_ { get; set; }

  public int UBICAR_ { get; set; }

  public decimal PREPAR_ { get; set; }

  public override void SetTable()
  {
    Rows.Clear();
    DataRow row = this.NewRow();
    row[a.ai.뀀()] = this.NUMERO_;
    row[a.ai.뀒뀵()] = this.NROINT_;
    // The cap of 20 matches the MaxLength that Nueva sets on this column; DataColumn rejects a
    // longer string with an exception when it is assigned.
    row[a.ai.뀣뀕()] = FuncionesComunes.Left(this.ARTICU_, 20);
    row[a.ai.끣뀋()] = this.CANTID_;
    row[a.ai.뀲끏()] = this.CTRCOM_;
    row[a.ai.뀤뀌()] = this.TRANID_;
    row[a.ai.뀤뀃()] = this.STKFIS_;
    row[a.ai.뀲뀎()] = this.UBICAR_;
    row[a.ai.뀲뀃()] = this.PREPAR_;
    this.Rows.Add(row);
  }

  public override void SetProperty(DataRow r)
  {
    try
    {
      // On an empty table, Rows[0] throws and the catch leaves the properties as they were.
      if (r == null)
        r = this.Rows[0];
      this.NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
      this.NROINT_ = FuncionesComunes.NNInt32(r[a.ai.뀒뀵()]);
      this.ARTICU_ = FuncionesComunes.NNString(r[a.ai.뀣뀕()]);
      this.CANTID_ = FuncionesComunes.NNDecimal(r[a.ai.끣뀋()]);
      this.CTRCOM_ = FuncionesComunes.NNInt32(r[a.ai.뀲끏()]);
      this.TRANID_ = FuncionesComunes.NNInt32(r[a.ai.뀤뀌()]);
      this.STKFIS_ = FuncionesComunes.NNDecimal(r[a.ai.뀤뀃()]);
      this.UBICAR_ = FuncionesComunes.NNInt32(r[a.ai.뀲뀎()]);
      this.PREPAR_ = FuncionesComunes.NNDecimal(r[a.ai.뀲뀃()]);
    }
    catch (Exception ex)
    {
    }
  }

  public DET_MOV_ARTICULOS(Entorno ENr)
    : base(ENr)
  {
    this.Nueva();
  }

  private void Nueva()
  {
    this.TableName = a.ai.뀒뀴();
    DataColumn dataColumn1 = this.Columns.Add(a.ai.뀀(), System.Type.GetType(a.ai.끮끥()));
    dataColumn1.Caption = a.ai.뀧끗();
    dataColumn1.AllowDBNull = false;
    // This column receives its extended property right after it is created, before the key is set;
    // the other four tags are added at the end.
    this.Columns[a.ai.뀀()].ExtendedProperties.Add(a.ai.뀂뀰(), a.ai.뀒뀋());
    DataColumn dataColumn2 = this.Columns.Add(a.ai.뀒뀵(), System.Type.GetType(a.ai.끮끥()));
    dataColumn2.Caption = a.ai.끣끣();
    DataColumn dataColumn3 = this.Columns.Add(a.ai.뀣뀕(), System.Type.GetType(a.ai.뀟끦()));
    dataColumn3.Caption = a.ai.뀣뀠();
    dataColumn3.MaxLength = 20;
    // Seeding ARTICU_ here means a new instance passes this value, not null, to Left in SetTable.
    this.ARTICU_ = a.ai.끣();
    DataColumn dataColumn4 = this.Columns.Add(a.ai.끣뀋(), System.Type.GetType(a.ai.뀻끬()));
    dataColumn4.Caption = a.ai.끣끪();
    DataColumn dataColumn5 = this.Columns.Add(a.ai.뀲끏(), System.Type.GetType(a.ai.끮끥()));
    dataColumn5.Caption = a.ai.뀲뀊();
    DataColumn dataColumn6 = this.Columns.Add(a.ai.뀤뀌(), System.Type.GetType(a.ai.끮끥()));
    dataColumn6.Caption = a.ai.뀤꿼();
    DataColumn dataColumn7 = this.Columns.Add(a.ai.뀤뀃(), System.Type.GetType(a.ai.뀻끬()));
    dataColumn7.Caption = a.ai.뀤꿷();
    DataColumn dataColumn8 = this.Columns.Add(a.ai.뀲뀎(), System.Type.GetType(a.ai.끮끥()));
    dataColumn8.Caption = a.ai.뀲끎();
    dataColumn8.AllowDBNull = false;
    DataColumn dataColumn9 = this.Columns.Add(a.ai.뀲뀃(), System.Type.GetType(a.ai.뀻끬()));
    dataColumn9.Caption = a.ai.뀲뀹();
    // The key makes NUMERO_ unique and non-null; UBICAR_ is the only other column that refuses
    // DBNull.
    this.PrimaryKey = new DataColumn[1]
    {
      this.Columns[a.ai.뀀()]
    };
    // The value stored for this column is the same a.ai call that names the NUMERO_ column.
    this.Columns[a.ai.뀲끏()].ExtendedProperties.Add(a.ai.꿸끰(), a.ai.뀀());
    this.Columns[a.ai.뀲뀎()].ExtendedProperties.Add(a.ai.뀣끞(), a.ai.뀀());
    this.Columns[a.ai.뀣뀕()].ExtendedProperties.Add(a.ai.뀣끯(), a.ai.뀃());
    this.Columns[a.ai.뀒뀵()].ExtendedProperties.Add(a.ai.뀒뀎(), a.ai.뀒뀵());
  }
}
