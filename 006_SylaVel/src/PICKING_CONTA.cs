/*
 * Stores one PICKING_CONTA pair of ints, NROPIC_ and ASIENT_, which together form the primary key,
 * so one NROPIC_ may appear with many ASIENT_ values. Nueva builds the two non-null columns when
 * the constructor runs. SetTable writes the pair as the table's only row, and SetProperty reads a
 * row, or Rows[0] when null is passed, back into the properties.
 */
using System;
using System.Data;
using Comunes;

///<summary>Conceptos de Cuenta Corriente descartados para Operar en pickings<para>Tabla = PICKING_CONTA</para></summary>
public class PICKING_CONTA : Tabla
{
    private int _NROPIC_;
    public int NROPIC_
    {
        get
        {
            return _NROPIC_;
        }

        set
        {
            _NROPIC_ = value;
        }
    }

    private int _ASIENT_;
    public int ASIENT_
    {
        get
        {
            return _ASIENT_;
        }

        set
        {
            _ASIENT_ = value;
        }
    }

    public override void SetTable()
    {
        // Clearing first means the table never holds more than the one row built here.
        Rows.Clear();
        DataRow r = this.NewRow();
        r[PICKING_CONTA_Const.NROPIC_] = NROPIC_;
        r[PICKING_CONTA_Const.ASIENT_] = ASIENT_;
        Rows.Add(r);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // On an empty table the Rows[0] lookup throws, and the catch leaves both properties as
            // they were.
            if (r == null)
                r = Rows[0];
            NROPIC_ = FuncionesComunes.NNInt32(r[PICKING_CONTA_Const.NROPIC_]);
            ASIENT_ = FuncionesComunes.NNInt32(r[PICKING_CONTA_Const.ASIENT_]);
        }
        catch (System.Exception ex)
        {
        }
    }

    public PICKING_CONTA(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = PICKING_CONTA_Const._Name;
        Columns.Add(PICKING_CONTA_Const.NROPIC_, Type.GetType(_Int32));
        {
            var withBlock = Columns[PICKING_CONTA_Const.NROPIC_];
            withBlock.Caption = PICKING_CONTA_Const._Cap_NROPIC_;
            withBlock.AllowDBNull = false;
        }
        Columns.Add(PICKING_CONTA_Const.ASIENT_, Type.GetType(_Int32));
        {
            var withBlock = Columns[PICKING_CONTA_Const.ASIENT_];
            withBlock.Caption = PICKING_CONTA_Const._Cap_ASIENT_;
            withBlock.AllowDBNull = false;
        }
        Columns[PICKING_CONTA_Const.NROPIC_].ExtendedProperties.Add("getTableName", PESAJES_Const.NUMINT_);
        Columns[PICKING_CONTA_Const.ASIENT_].ExtendedProperties.Add("RelationKey", PICKING_CONTA_Const.ASIENT_);

        // This is a composite key: (7, 1) and (7, 2) can coexist, but a second (7, 1) is rejected.
        DataColumn[] P = new DataColumn[2];
        P[0] = Columns[PICKING_CONTA_Const.NROPIC_];
        P[1] = Columns[PICKING_CONTA_Const.ASIENT_];
        PrimaryKey = P;
    }
}
