/*
 * Holds one PICKING_NOCON pair of ints, NROPIC_ and NOCONT_, which are both non-null and together
 * form the primary key. Nueva, called from the constructor, creates the columns and the key.
 * SetTable turns the properties into the table's single row, and SetProperty fills them from a
 * given row or, when passed null, from Rows[0].
 */
using System;
using System.Data;
using Comunes;

///<summary>Conceptos de Pedidos descartados para Operar en pickings<para>Tabla = PICKING_NOCON</para></summary>
public class PICKING_NOCON : Tabla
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

    private int _NOCONT_;
    public int NOCONT_
    {
        get
        {
            return _NOCONT_;
        }

        set
        {
            _NOCONT_ = value;
        }
    }

    public override void SetTable()
    {
        // Dropping old rows first keeps the single new row from clashing on the composite key.
        Rows.Clear();
        DataRow r = this.NewRow();
        r[PICKING_NOCON_Const.NROPIC_] = NROPIC_;
        r[PICKING_NOCON_Const.NOCONT_] = NOCONT_;
        Rows.Add(r);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // If the table is empty, Rows[0] throws and the catch leaves NROPIC_ and NOCONT_
            // unchanged.
            if (r == null)
                r = Rows[0];
            NROPIC_ = FuncionesComunes.NNInt32(r[PICKING_NOCON_Const.NROPIC_]);
            NOCONT_ = FuncionesComunes.NNInt32(r[PICKING_NOCON_Const.NOCONT_]);
        }
        catch (System.Exception ex)
        {
        }
    }

    public PICKING_NOCON(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = PICKING_NOCON_Const._Name;
        Columns.Add(PICKING_NOCON_Const.NROPIC_, Type.GetType(_Int32));
        {
            var withBlock = Columns[PICKING_NOCON_Const.NROPIC_];
            withBlock.Caption = PICKING_NOCON_Const._Cap_NROPIC_;
            withBlock.AllowDBNull = false;
        }
        Columns.Add(PICKING_NOCON_Const.NOCONT_, Type.GetType(_Int32));
        {
            var withBlock = Columns[PICKING_NOCON_Const.NOCONT_];
            withBlock.Caption = PICKING_NOCON_Const._Cap_NOCONT_;
            withBlock.AllowDBNull = false;
        }
        Columns[PICKING_NOCON_Const.NROPIC_].ExtendedProperties.Add("getTableName", PESAJES_Const.NUMINT_);
        Columns[PICKING_NOCON_Const.NOCONT_].ExtendedProperties.Add("RelationKey", PESAJES_Const.NUMINT_);

        // The pairs (3, 10) and (3, 11) are distinct keys; only an exact repeat, such as (3, 10)
        // twice, is refused.
        DataColumn[] P = new DataColumn[2];
        P[0] = Columns[PICKING_NOCON_Const.NROPIC_];
        P[1] = Columns[PICKING_NOCON_Const.NOCONT_];
        PrimaryKey = P;
    }
}
