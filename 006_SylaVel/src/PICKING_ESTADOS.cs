/*
 * Maps one PICKING_ESTADOS record: an int NUMERO_ as the sole key and a NOMBRE_ string capped at
 * 40 characters. The constructor builds both columns through Nueva. SetTable replaces the table's
 * contents with one row made from the properties, and SetProperty copies a row, or Rows[0] when
 * given null, back into them.
 */
using System;
using System.Data;
using Comunes;

///<summary>Nombres de los Estados en Picking<para>Tabla = PICKING_ESTADOS</para></summary>
public class PICKING_ESTADOS : Tabla
{
    private int _NUMERO_;
    public int NUMERO_
    {
        get
        {
            return _NUMERO_;
        }

        set
        {
            _NUMERO_ = value;
        }
    }

    private string _NOMBRE_;
    public string NOMBRE_
    {
        get
        {
            return _NOMBRE_;
        }

        set
        {
            _NOMBRE_ = value;
        }
    }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow r = this.NewRow();
        r[PICKING_ESTADOS_Const.NUMERO_] = NUMERO_;
        // 40 matches NOMBRE_'s MaxLength in Nueva and must change with it. Only NUMERO_ is marked
        // non-null, so NOMBRE_ may arrive as DBNull in rows filled by other code.
        r[PICKING_ESTADOS_Const.NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 40);
        Rows.Add(r);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // An empty table makes Rows[0] throw; the exception is discarded and the properties
            // keep their previous values.
            if (r == null)
                r = Rows[0];
            NUMERO_ = FuncionesComunes.NNInt32(r[PICKING_ESTADOS_Const.NUMERO_]);
            NOMBRE_ = FuncionesComunes.NNString(r[PICKING_ESTADOS_Const.NOMBRE_]);
        }
        catch (System.Exception ex)
        {
        }
    }

    public PICKING_ESTADOS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = PICKING_ESTADOS_Const._Name;
        Columns.Add(PICKING_ESTADOS_Const.NUMERO_, Type.GetType(_Int32));
        {
            var withBlock = Columns[PICKING_ESTADOS_Const.NUMERO_];
            withBlock.Caption = PICKING_ESTADOS_Const._Cap_NUMERO_;
            withBlock.AllowDBNull = false;
        }
        Columns.Add(PICKING_ESTADOS_Const.NOMBRE_, Type.GetType(_String));
        {
            var withBlock = Columns[PICKING_ESTADOS_Const.NOMBRE_];
            withBlock.Caption = PICKING_ESTADOS_Const._Cap_NOMBRE_;
            withBlock.MaxLength = 40;
            NOMBRE_ = _DOSCERO;
        }

        DataColumn[] P = new DataColumn[1];
        P[0] = Columns[PICKING_ESTADOS_Const.NUMERO_];
        PrimaryKey = P;
    }
}
