/*
 * Holds one ETAPAS_FAC record as five typed properties and mirrors it in a single-row table keyed
 * on the int NUMINT__ column, which the constructor builds through Nueva. SetTable replaces the
 * table's rows with one built from the properties. SetProperty reads a given row, or the first row
 * when none is given, back into them.
 */
using System;
using System.Data;
using SylaVel.Properties;
using SylaVel;
using Comunes;

public class ETAPAS_FAC : Tabla
{
    public int NUMINT_ { get; set; }
    public int CUENTA_ { get; set; }
    public decimal ETAPA1_ { get; set; }
    public decimal ETAPA2_ { get; set; }
    public short MARCA_ { get; set; }

    public override void SetTable()
    {
        // Clearing first leaves exactly one row, so the NUMINT__ key cannot collide on Add.
        Rows.Clear();
        DataRow rw = NewRow();
        rw[Campos.NUMINT__] = NUMINT_;
        rw[Campos.CUENTA__] = CUENTA_;
        rw[Campos.ETAPA1__] = ETAPA1_;
        rw[Campos.ETAPA2__] = ETAPA2_;
        rw[Campos.MARCA__] = MARCA_;
        Rows.Add(rw);
    }

    public override void SetProperty(DataRow r)
    {
        try {
            // An empty table makes Rows[0] throw, and the catch then leaves all five properties
            // unchanged.
            if (r == null) r = Rows[0];
            NUMINT_ = r[Campos.NUMINT__].NNInt32();
            CUENTA_ = r[Campos.CUENTA__].NNInt32();
            ETAPA1_ = r[Campos.ETAPA1__].NNDecimal();
            ETAPA2_ = r[Campos.ETAPA2__].NNDecimal();
            MARCA_ = r[Campos.MARCA__].NNInt16();
        }
        catch (Exception) {}
    }

    public ETAPAS_FAC(Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = Campos.ETAPAS_FAC_;
        DataColumn dc;
        dc = Columns.Add(Campos.NUMINT__, Type.GetType(Types.DATAINT32));
        dc.Caption = Mensajes.NUMINT;
        dc.AllowDBNull = false;
        // NUMINT__ is the only non-nullable column; the other four accept DBNull.
        dc = Columns.Add(Campos.CUENTA__, Type.GetType(Types.DATAINT32));
        dc.Caption = Mensajes.CUENTA;
        dc = Columns.Add(Campos.ETAPA1__, Type.GetType(Types.DATADEC));
        dc.Caption = Mensajes.ETAPA1;
        dc = Columns.Add(Campos.ETAPA2__, Type.GetType(Types.DATADEC));
        dc.Caption = Mensajes.ETAPA2;
        dc = Columns.Add(Campos.MARCA__, Type.GetType(Types.DATASHORT));
        dc.Caption = Mensajes.MARCA;
        DataColumn[] dp = new DataColumn[1];
        dp[0] = Columns[Campos.NUMINT__];
        PrimaryKey = dp;
    }
}
