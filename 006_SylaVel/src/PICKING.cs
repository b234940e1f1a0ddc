/*
 * Maps one PICKING record, keyed by the int NUMINT_, onto six properties: the ints ORDEN_ and
 * ESTADO_, a FECHA_ date with a separate HORA_ TimeSpan, and OBSERV_, capped at 100 characters.
 * The constructor builds the columns and key through Nueva. SetTable rebuilds the table as the
 * single row held in the properties, and SetProperty pulls a row, or Rows[0] when given null, back
 * into them.
 */
using System;
using System.Data;
using Comunes;

///<summary>Registro de Movimientos de Pickings<para>Tabla = PICKING</para></summary>
public class PICKING : Tabla
{
    private int _NUMINT_;
    public int NUMINT_
    {
        get
        {
            return _NUMINT_;
        }

        set
        {
            _NUMINT_ = value;
        }
    }

    private int _ORDEN_;
    public int ORDEN_
    {
        get
        {
            return _ORDEN_;
        }

        set
        {
            _ORDEN_ = value;
        }
    }

    /// <summary>
    /// ESTADO_ is an int, the same type as PICKING_ESTADOS.NUMERO_; Nueva stores that column's name
    /// on this column under the getTableName extended property.
    /// </summary>
    private int _ESTADO_;
    public int ESTADO_
    {
        get
        {
            return _ESTADO_;
        }

        set
        {
            _ESTADO_ = value;
        }
    }

    private DateTime _FECHA_;
    public DateTime FECHA_
    {
        get
        {
            return _FECHA_;
        }

        set
        {
            _FECHA_ = value;
        }
    }

    private TimeSpan _HORA_;
    public TimeSpan HORA_
    {
        get
        {
            return _HORA_;
        }

        set
        {
            _HORA_ = value;
        }
    }

    private string _OBSERV_;
    public string OBSERV_
    {
        get
        {
            return _OBSERV_;
        }

        set
        {
            _OBSERV_ = value;
        }
    }

    public override void SetTable()
    {
        // Existing rows are dropped first, so the new row can never clash with an older one on
        // NUMINT_.
        Rows.Clear();
        DataRow r = this.NewRow();
        r[PICKING_Const.NUMINT_] = NUMINT_;
        r[PICKING_Const.ORDEN_] = ORDEN_;
        r[PICKING_Const.ESTADO_] = ESTADO_;
        r[PICKING_Const.FECHA_] = FECHA_;
        r[PICKING_Const.HORA_] = HORA_;
        // 100 is the OBSERV_ column's MaxLength; the two numbers must change together.
        r[PICKING_Const.OBSERV_] = FuncionesComunes.Left(OBSERV_, 100);
        Rows.Add(r);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // An empty table makes Rows[0] throw; the exception is swallowed and every property
            // keeps its prior value.
            if (r == null)
                r = Rows[0];
            NUMINT_ = FuncionesComunes.NNInt32(r[PICKING_Const.NUMINT_]);
            ORDEN_ = FuncionesComunes.NNInt32(r[PICKING_Const.ORDEN_]);
            ESTADO_ = FuncionesComunes.NNInt32(r[PICKING_Const.ESTADO_]);
            FECHA_ = FuncionesComunes.NNDateTime(r[PICKING_Const.FECHA_]);
            HORA_ = FuncionesComunes.NNTimeSpan(r[PICKING_Const.HORA_]);
            OBSERV_ = FuncionesComunes.NNString(r[PICKING_Const.OBSERV_]);
        }
        catch (System.Exception ex)
        {
        }
    }

    public PICKING(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = PICKING_Const._Name;
        Columns.Add(PICKING_Const.NUMINT_, Type.GetType(_Int32));
        {
            var withBlock = Columns[PICKING_Const.NUMINT_];
            withBlock.Caption = PICKING_Const._Cap_NUMINT_;
            withBlock.AllowDBNull = false;
        }
        // Only NUMINT_ is explicitly marked non-null. ORDEN_ through OBSERV_ accept DBNull, and
        // the key column is also made non-null by PrimaryKey itself.
        Columns.Add(PICKING_Const.ORDEN_, Type.GetType(_Int32));
        {
            var withBlock = Columns[PICKING_Const.ORDEN_];
            withBlock.Caption = PICKING_Const._Cap_ORDEN_;
        }
        Columns.Add(PICKING_Const.ESTADO_, Type.GetType(_Int32));
        {
            var withBlock = Columns[PICKING_Const.ESTADO_];
            withBlock.Caption = PICKING_Const._Cap_ESTADO_;
        }
        Columns.Add(PICKING_Const.FECHA_, Type.GetType(_DateTime));
        {
            var withBlock = Columns[PICKING_Const.FECHA_];
            withBlock.Caption = PICKING_Const._Cap_FECHA_;
        }
        Columns.Add(PICKING_Const.HORA_, Type.GetType(_TimeSpan));
        {
            var withBlock = Columns[PICKING_Const.HORA_];
            withBlock.Caption = PICKING_Const._Cap_HORA_;
        }
        Columns.Add(PICKING_Const.OBSERV_, Type.GetType(_String));
        {
            var withBlock = Columns[PICKING_Const.OBSERV_];
            withBlock.Caption = PICKING_Const._Cap_OBSERV_;
            withBlock.MaxLength = 100;
            // The default is assigned here, while the schema is built, so a fresh object already
            // has OBSERV_ set before any row is read.
            OBSERV_ = _DOSCERO;
        }
        Columns[PICKING_Const.ESTADO_].ExtendedProperties.Add("getTableName", PICKING_ESTADOS_Const.NUMERO_);

        DataColumn[] P = new DataColumn[1];
        P[0] = Columns[PICKING_Const.NUMINT_];
        PrimaryKey = P;
    }
}
