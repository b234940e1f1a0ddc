/*
 * Carries one PESAJES record, keyed by the int NUMINT_, through fifteen properties that map one to
 * one onto the columns Nueva creates. TARA_ and BRUTO_ are decimals, and each is paired with its
 * own DateTime column and TimeSpan column. The constructor builds the schema. SetTable clears the
 * table and writes the properties as its single row, and SetProperty copies a row, or Rows[0] when
 * given null, back into the properties. NUMOBR_, OBSERV_ and COMPRO_ live only on the object:
 * there is no column, SetTable write or SetProperty read for them.
 */
using System;
using System.Data;
using Comunes;

///<summary>Registro de Operaciones<para>Tabla = PESAJES</para></summary>
public class PESAJES : Tabla
{
    /// <summary>
    /// Sole primary-key column: two rows with the same NUMINT_, for example 5 and 5, cannot both
    /// sit in the table, while SetTable's single row can never clash with itself.
    /// </summary>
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

    private short _NUMVEH_;
    public short NUMVEH_
    {
        get
        {
            return _NUMVEH_;
        }

        set
        {
            _NUMVEH_ = value;
        }
    }

    private int _NUMTRA_;
    public int NUMTRA_
    {
        get
        {
            return _NUMTRA_;
        }

        set
        {
            _NUMTRA_ = value;
        }
    }

    private short _NUMCHO_;
    public short NUMCHO_
    {
        get
        {
            return _NUMCHO_;
        }

        set
        {
            _NUMCHO_ = value;
        }
    }

    private int _CTACTE_;
    public int CTACTE_
    {
        get
        {
            return _CTACTE_;
        }

        set
        {
            _CTACTE_ = value;
        }
    }

    private decimal _TARA_;
    public decimal TARA_
    {
        get
        {
            return _TARA_;
        }

        set
        {
            _TARA_ = value;
        }
    }

    /// <summary>
    /// A DateTime field left unset holds default(DateTime), and SetTable writes that value rather
    /// than DBNull, even though this column allows null.
    /// </summary>
    private DateTime _FECTAR_;
    public DateTime FECTAR_
    {
        get
        {
            return _FECTAR_;
        }

        set
        {
            _FECTAR_ = value;
        }
    }

    private TimeSpan _HORTAR_;
    public TimeSpan HORTAR_
    {
        get
        {
            return _HORTAR_;
        }

        set
        {
            _HORTAR_ = value;
        }
    }

    private decimal _BRUTO_;
    public decimal BRUTO_
    {
        get
        {
            return _BRUTO_;
        }

        set
        {
            _BRUTO_ = value;
        }
    }

    private DateTime _FECBRU_;
    public DateTime FECBRU_
    {
        get
        {
            return _FECBRU_;
        }

        set
        {
            _FECBRU_ = value;
        }
    }

    private TimeSpan _HORBRU_;
    public TimeSpan HORBRU_
    {
        get
        {
            return _HORBRU_;
        }

        set
        {
            _HORBRU_ = value;
        }
    }

    private string _CODART_;
    public string CODART_
    {
        get
        {
            return _CODART_;
        }

        set
        {
            _CODART_ = value;
        }
    }

    private bool _ANULAD_;
    public bool ANULAD_
    {
        get
        {
            return _ANULAD_;
        }

        set
        {
            _ANULAD_ = value;
        }
    }

    private int _NUMREM_;
    public int NUMREM_
    {
        get
        {
            return _NUMREM_;
        }

        set
        {
            _NUMREM_ = value;
        }
    }

    private short _LUGCAR_;
    public short LUGCAR_
    {
        get
        {
            return _LUGCAR_;
        }

        set
        {
            _LUGCAR_ = value;
        }
    }

    /// <summary>Work (obra) the weighing belongs to, its remarks and the voucher it was made for (scale form).</summary>
    public int NUMOBR_ { get; set; }
    /// <summary>
    /// These start as empty strings, not null. Like NUMOBR_, they exist only on the object, so
    /// copying a record through SetTable and SetProperty does not carry them.
    /// </summary>
    public string OBSERV_ { get; set; } = "";
    public string COMPRO_ { get; set; } = "";

    public override void SetTable()
    {
        // Clearing first keeps the table to exactly this one row; without it, a second call with
        // the same NUMINT_ would break the primary key.
        Rows.Clear();
        DataRow r = this.NewRow();
        r[PESAJES_Const.NUMINT_] = NUMINT_;
        r[PESAJES_Const.NUMVEH_] = NUMVEH_;
        r[PESAJES_Const.NUMTRA_] = NUMTRA_;
        r[PESAJES_Const.NUMCHO_] = NUMCHO_;
        r[PESAJES_Const.CTACTE_] = CTACTE_;
        // The TARA_ and BRUTO_ columns allow DBNull, but the decimal properties cannot be null, so
        // this path always stores a number, 0 when never set.
        r[PESAJES_Const.TARA_] = TARA_;
        r[PESAJES_Const.FECTAR_] = FECTAR_;
        r[PESAJES_Const.HORTAR_] = HORTAR_;
        r[PESAJES_Const.BRUTO_] = BRUTO_;
        r[PESAJES_Const.FECBRU_] = FECBRU_;
        r[PESAJES_Const.HORBRU_] = HORBRU_;
        // 20 matches the CODART_ column's MaxLength set in Nueva; the two values must change
        // together.
        r[PESAJES_Const.CODART_] = FuncionesComunes.Left(CODART_, 20);
        r[PESAJES_Const.ANULAD_] = ANULAD_;
        r[PESAJES_Const.NUMREM_] = NUMREM_;
        r[PESAJES_Const.LUGCAR_] = LUGCAR_;
        Rows.Add(r);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null r means the first row is read; on an empty table Rows[0] throws and nothing
            // is copied.
            if (r == null)
                r = Rows[0];
            // NN helpers convert each cell to the property's type. Assignments run in column
            // order, and an exception stops the sequence and is discarded by the empty catch, so
            // later properties keep their previous values.
            NUMINT_ = FuncionesComunes.NNInt32(r[PESAJES_Const.NUMINT_]);
            NUMVEH_ = FuncionesComunes.NNInt16(r[PESAJES_Const.NUMVEH_]);
            NUMTRA_ = FuncionesComunes.NNInt32(r[PESAJES_Const.NUMTRA_]);
            NUMCHO_ = FuncionesComunes.NNInt16(r[PESAJES_Const.NUMCHO_]);
            CTACTE_ = FuncionesComunes.NNInt32(r[PESAJES_Const.CTACTE_]);
            TARA_ = FuncionesComunes.NNDecimal(r[PESAJES_Const.TARA_]);
            FECTAR_ = FuncionesComunes.NNDateTime(r[PESAJES_Const.FECTAR_]);
            HORTAR_ = FuncionesComunes.NNTimeSpan(r[PESAJES_Const.HORTAR_]);
            BRUTO_ = FuncionesComunes.NNDecimal(r[PESAJES_Const.BRUTO_]);
            FECBRU_ = FuncionesComunes.NNDateTime(r[PESAJES_Const.FECBRU_]);
            HORBRU_ = FuncionesComunes.NNTimeSpan(r[PESAJES_Const.HORBRU_]);
            CODART_ = FuncionesComunes.NNString(r[PESAJES_Const.CODART_]);
            ANULAD_ = FuncionesComunes.NNBoolean(r[PESAJES_Const.ANULAD_]);
            NUMREM_ = FuncionesComunes.NNInt32(r[PESAJES_Const.NUMREM_]);
            LUGCAR_ = FuncionesComunes.NNInt16(r[PESAJES_Const.LUGCAR_]);
        }
        catch (System.Exception ex)
        {
        }
    }

    public PESAJES(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = PESAJES_Const._Name;
        Columns.Add(PESAJES_Const.NUMINT_, Type.GetType(_Int32));
        {
            var withBlock = Columns[PESAJES_Const.NUMINT_];
            withBlock.Caption = PESAJES_Const._Cap_NUMINT_;
            withBlock.AllowDBNull = false;
        }
        // Extended properties are free-form metadata attached to the column; nothing in this class
        // reads them, so their meaning lies with whatever code inspects the schema.
        Columns[PESAJES_Const.NUMINT_].ExtendedProperties.Add("RelationKey", _DOSCERO);
        Columns.Add(PESAJES_Const.NUMVEH_, Type.GetType(_Int16));
        {
            var withBlock = Columns[PESAJES_Const.NUMVEH_];
            withBlock.Caption = PESAJES_Const._Cap_NUMVEH_;
            // The non-null columns are NUMINT_, NUMVEH_, NUMTRA_, NUMCHO_, CTACTE_ and LUGCAR_.
            // The rest accept DBNull, so a row filled elsewhere may carry nulls there, which
            // SetProperty hands to the NN helpers.
            withBlock.AllowDBNull = false;
        }
        Columns.Add(PESAJES_Const.NUMTRA_, Type.GetType(_Int32));
        {
            var withBlock = Columns[PESAJES_Const.NUMTRA_];
            withBlock.Caption = PESAJES_Const._Cap_NUMTRA_;
            withBlock.AllowDBNull = false;
        }
        Columns.Add(PESAJES_Const.NUMCHO_, Type.GetType(_Int16));
        {
            var withBlock = Columns[PESAJES_Const.NUMCHO_];
            withBlock.Caption = PESAJES_Const._Cap_NUMCHO_;
            withBlock.AllowDBNull = false;
        }
        Columns.Add(PESAJES_Const.CTACTE_, Type.GetType(_Int32));
        {
            var withBlock = Columns[PESAJES_Const.CTACTE_];
            withBlock.Caption = PESAJES_Const._Cap_CTACTE_;
            withBlock.AllowDBNull = false;
        }
        Columns[PESAJES_Const.CTACTE_].ExtendedProperties.Add("RelationKey", PESAJES_Const.NUMINT_);
        Columns.Add(PESAJES_Const.TARA_, Type.GetType(_Decimal));
        {
            var withBlock = Columns[PESAJES_Const.TARA_];
            withBlock.Caption = PESAJES_Const._Cap_TARA_;
        }
        Columns.Add(PESAJES_Const.FECTAR_, Type.GetType(_DateTime));
        {
            var withBlock = Columns[PESAJES_Const.FECTAR_];
            withBlock.Caption = PESAJES_Const._Cap_FECTAR_;
        }
        // TARA_ and BRUTO_ each pair with a DateTime and a TimeSpan column (FECTAR_/HORTAR_ and
        // FECBRU_/HORBRU_); this class stores and reads the two halves separately and never
        // combines them.
        Columns.Add(PESAJES_Const.HORTAR_, Type.GetType(_TimeSpan));
        {
            var withBlock = Columns[PESAJES_Const.HORTAR_];
            withBlock.Caption = PESAJES_Const._Cap_HORTAR_;
        }
        Columns.Add(PESAJES_Const.BRUTO_, Type.GetType(_Decimal));
        {
            var withBlock = Columns[PESAJES_Const.BRUTO_];
            withBlock.Caption = PESAJES_Const._Cap_BRUTO_;
        }
        Columns.Add(PESAJES_Const.FECBRU_, Type.GetType(_DateTime));
        {
            var withBlock = Columns[PESAJES_Const.FECBRU_];
            withBlock.Caption = PESAJES_Const._Cap_FECBRU_;
        }
        Columns.Add(PESAJES_Const.HORBRU_, Type.GetType(_TimeSpan));
        {
            var withBlock = Columns[PESAJES_Const.HORBRU_];
            withBlock.Caption = PESAJES_Const._Cap_HORBRU_;
        }
        Columns.Add(PESAJES_Const.CODART_, Type.GetType(_String));
        {
            var withBlock = Columns[PESAJES_Const.CODART_];
            withBlock.Caption = PESAJES_Const._Cap_CODART_;
            withBlock.MaxLength = 20;
            // Sets the property's default at schema time, so calling SetTable before any
            // assignment writes this default rather than null. CODART_ has a length cap but,
            // unlike the key string columns in the other tables, no AllowDBNull=false.
            CODART_ = _DOSCERO;
        }
        Columns.Add(PESAJES_Const.ANULAD_, Type.GetType(_Boolean));
        {
            var withBlock = Columns[PESAJES_Const.ANULAD_];
            withBlock.Caption = PESAJES_Const._Cap_ANULAD_;
        }
        Columns.Add(PESAJES_Const.NUMREM_, Type.GetType(_Int32));
        {
            var withBlock = Columns[PESAJES_Const.NUMREM_];
            withBlock.Caption = PESAJES_Const._Cap_NUMREM_;
        }
        Columns.Add(PESAJES_Const.LUGCAR_, Type.GetType(_Int16));
        {
            var withBlock = Columns[PESAJES_Const.LUGCAR_];
            withBlock.Caption = PESAJES_Const._Cap_LUGCAR_;
            withBlock.AllowDBNull = false;
        }
        Columns[PESAJES_Const.CODART_].ExtendedProperties.Add("TableRelation", _FechaMinDate);
        Columns[PESAJES_Const.LUGCAR_].ExtendedProperties.Add("getTableName", PICKING_ESTADOS_Const.NUMERO_);
        Columns[PESAJES_Const.NUMCHO_].ExtendedProperties.Add("TableRelation", PICKING_ESTADOS_Const.NUMERO_);
        Columns[PESAJES_Const.NUMTRA_].ExtendedProperties.Add("TableRelation", _CotasDefault);
        Columns[PESAJES_Const.NUMVEH_].ExtendedProperties.Add("getTableName", PICKING_ESTADOS_Const.NUMERO_);

        // Setting PrimaryKey also forces NUMINT_ to be unique and non-null; it has to run after
        // all columns exist because the array references the column objects.
        DataColumn[] P = new DataColumn[1];
        P[0] = Columns[PESAJES_Const.NUMINT_];
        PrimaryKey = P;
    }
}
