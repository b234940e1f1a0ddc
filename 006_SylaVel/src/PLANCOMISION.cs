/*
 * Maps one PLANCOMISION record onto eleven properties: a short key NUMERO_, three capped strings
 * (DESCRI_ at 40 characters, FORMU1_ and FORMU2_ at 100 each), six other shorts and an int
 * CLIENT_. The constructor builds the schema once through Nueva, which also gives the three string
 * properties their defaults. SetTable clears the table and writes the properties as its single
 * row. SetProperty copies a row, or Rows[0] when passed null, back into the properties. Only
 * NUMERO_ is declared non-null; every other column accepts DBNull.
 */
using System;
using System.Data;
using Comunes;

///<summary>Plan de Comisiones<para>Tabla = PLANCOMISION</para></summary>
public class PLANCOMISION : Tabla
{
    /// <summary>
    /// NUMERO_ is the primary key and the only column marked non-null; as a short it holds values
    /// from -32768 to 32767.
    /// </summary>
    private short _NUMERO_;
    public short NUMERO_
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

    private string _DESCRI_;
    public string DESCRI_
    {
        get
        {
            return _DESCRI_;
        }

        set
        {
            _DESCRI_ = value;
        }
    }

    /// <summary>
    /// FORMU1_ and FORMU2_ are plain strings here; nothing in this class parses or evaluates them.
    /// </summary>
    private string _FORMU1_;
    public string FORMU1_
    {
        get
        {
            return _FORMU1_;
        }

        set
        {
            _FORMU1_ = value;
        }
    }

    private string _FORMU2_;
    public string FORMU2_
    {
        get
        {
            return _FORMU2_;
        }

        set
        {
            _FORMU2_ = value;
        }
    }

    private short _VENDED_;
    public short VENDED_
    {
        get
        {
            return _VENDED_;
        }

        set
        {
            _VENDED_ = value;
        }
    }

    private short _RUBRO_;
    public short RUBRO_
    {
        get
        {
            return _RUBRO_;
        }

        set
        {
            _RUBRO_ = value;
        }
    }

    private short _SUBRUB_;
    public short SUBRUB_
    {
        get
        {
            return _SUBRUB_;
        }

        set
        {
            _SUBRUB_ = value;
        }
    }

    private short _LISPRE_;
    public short LISPRE_
    {
        get
        {
            return _LISPRE_;
        }

        set
        {
            _LISPRE_ = value;
        }
    }

    private short _PRIORI_;
    public short PRIORI_
    {
        get
        {
            return _PRIORI_;
        }

        set
        {
            _PRIORI_ = value;
        }
    }

    private short _TIPPRO_;
    public short TIPPRO_
    {
        get
        {
            return _TIPPRO_;
        }

        set
        {
            _TIPPRO_ = value;
        }
    }

    private int _CLIENT_;
    public int CLIENT_
    {
        get
        {
            return _CLIENT_;
        }

        set
        {
            _CLIENT_ = value;
        }
    }

    public override void SetTable()
    {
        // Clearing first keeps exactly one row, so the NUMERO_ from this call cannot collide with
        // a previous one.
        Rows.Clear();
        DataRow r = this.NewRow();
        r[PLANCOMISION_Const.NUMERO_] = NUMERO_;
        // The lengths 40, 100 and 100 passed to Left repeat the MaxLength values set in Nueva and
        // must stay in step with them.
        r[PLANCOMISION_Const.DESCRI_] = FuncionesComunes.Left(DESCRI_, 40);
        r[PLANCOMISION_Const.FORMU1_] = FuncionesComunes.Left(FORMU1_, 100);
        r[PLANCOMISION_Const.FORMU2_] = FuncionesComunes.Left(FORMU2_, 100);
        // Short and int properties cannot be null, so these columns always receive a number, 0
        // when never set, even though the schema would accept DBNull.
        r[PLANCOMISION_Const.VENDED_] = VENDED_;
        r[PLANCOMISION_Const.RUBRO_] = RUBRO_;
        r[PLANCOMISION_Const.SUBRUB_] = SUBRUB_;
        r[PLANCOMISION_Const.LISPRE_] = LISPRE_;
        r[PLANCOMISION_Const.PRIORI_] = PRIORI_;
        r[PLANCOMISION_Const.TIPPRO_] = TIPPRO_;
        r[PLANCOMISION_Const.CLIENT_] = CLIENT_;
        Rows.Add(r);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null r means the first row is used; an empty table makes that lookup throw.
            if (r == null)
                r = Rows[0];
            // Each cell goes through the NN converter that matches the property's type. If an
            // exception occurs partway, it is discarded, so properties before it take new values
            // and those after it keep their old ones.
            NUMERO_ = FuncionesComunes.NNInt16(r[PLANCOMISION_Const.NUMERO_]);
            DESCRI_ = FuncionesComunes.NNString(r[PLANCOMISION_Const.DESCRI_]);
            FORMU1_ = FuncionesComunes.NNString(r[PLANCOMISION_Const.FORMU1_]);
            FORMU2_ = FuncionesComunes.NNString(r[PLANCOMISION_Const.FORMU2_]);
            VENDED_ = FuncionesComunes.NNInt16(r[PLANCOMISION_Const.VENDED_]);
            RUBRO_ = FuncionesComunes.NNInt16(r[PLANCOMISION_Const.RUBRO_]);
            SUBRUB_ = FuncionesComunes.NNInt16(r[PLANCOMISION_Const.SUBRUB_]);
            LISPRE_ = FuncionesComunes.NNInt16(r[PLANCOMISION_Const.LISPRE_]);
            PRIORI_ = FuncionesComunes.NNInt16(r[PLANCOMISION_Const.PRIORI_]);
            TIPPRO_ = FuncionesComunes.NNInt16(r[PLANCOMISION_Const.TIPPRO_]);
            CLIENT_ = FuncionesComunes.NNInt32(r[PLANCOMISION_Const.CLIENT_]);
        }
        catch (System.Exception ex)
        {
        }
    }

    public PLANCOMISION(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = PLANCOMISION_Const._Name;
        Columns.Add(PLANCOMISION_Const.NUMERO_, Type.GetType(_Int16));
        {
            var withBlock = Columns[PLANCOMISION_Const.NUMERO_];
            withBlock.Caption = PLANCOMISION_Const._Cap_NUMERO_;
            withBlock.AllowDBNull = false;
        }
        Columns.Add(PLANCOMISION_Const.DESCRI_, Type.GetType(_String));
        {
            var withBlock = Columns[PLANCOMISION_Const.DESCRI_];
            withBlock.Caption = PLANCOMISION_Const._Cap_DESCRI_;
            withBlock.MaxLength = 40;
            // DESCRI_, FORMU1_ and FORMU2_ get their defaults here during schema setup, so a new
            // object never reaches SetTable with these strings unassigned.
            DESCRI_ = _DOSCERO;
        }
        Columns.Add(PLANCOMISION_Const.FORMU1_, Type.GetType(_String));
        {
            var withBlock = Columns[PLANCOMISION_Const.FORMU1_];
            withBlock.Caption = PLANCOMISION_Const._Cap_FORMU1_;
            withBlock.MaxLength = 100;
            FORMU1_ = _DOSCERO;
        }
        Columns.Add(PLANCOMISION_Const.FORMU2_, Type.GetType(_String));
        {
            var withBlock = Columns[PLANCOMISION_Const.FORMU2_];
            withBlock.Caption = PLANCOMISION_Const._Cap_FORMU2_;
            withBlock.MaxLength = 100;
            FORMU2_ = _DOSCERO;
        }
        // VENDED_ through CLIENT_ set only a caption: they have no MaxLength, no AllowDBNull=false
        // and no extended properties, unlike several code columns in the other tables.
        Columns.Add(PLANCOMISION_Const.VENDED_, Type.GetType(_Int16));
        {
            var withBlock = Columns[PLANCOMISION_Const.VENDED_];
            withBlock.Caption = PLANCOMISION_Const._Cap_VENDED_;
        }
        Columns.Add(PLANCOMISION_Const.RUBRO_, Type.GetType(_Int16));
        {
            var withBlock = Columns[PLANCOMISION_Const.RUBRO_];
            withBlock.Caption = PLANCOMISION_Const._Cap_RUBRO_;
        }
        Columns.Add(PLANCOMISION_Const.SUBRUB_, Type.GetType(_Int16));
        {
            var withBlock = Columns[PLANCOMISION_Const.SUBRUB_];
            withBlock.Caption = PLANCOMISION_Const._Cap_SUBRUB_;
        }
        Columns.Add(PLANCOMISION_Const.LISPRE_, Type.GetType(_Int16));
        {
            var withBlock = Columns[PLANCOMISION_Const.LISPRE_];
            withBlock.Caption = PLANCOMISION_Const._Cap_LISPRE_;
        }
        Columns.Add(PLANCOMISION_Const.PRIORI_, Type.GetType(_Int16));
        {
            var withBlock = Columns[PLANCOMISION_Const.PRIORI_];
            withBlock.Caption = PLANCOMISION_Const._Cap_PRIORI_;
        }
        Columns.Add(PLANCOMISION_Const.TIPPRO_, Type.GetType(_Int16));
        {
            var withBlock = Columns[PLANCOMISION_Const.TIPPRO_];
            withBlock.Caption = PLANCOMISION_Const._Cap_TIPPRO_;
        }
        // CLIENT_ is the only Int32 among the numeric columns, so SetProperty reads it with
        // NNInt32 while the rest use NNInt16.
        Columns.Add(PLANCOMISION_Const.CLIENT_, Type.GetType(_Int32));
        {
            var withBlock = Columns[PLANCOMISION_Const.CLIENT_];
            withBlock.Caption = PLANCOMISION_Const._Cap_CLIENT_;
        }

        // Assigning PrimaryKey also makes NUMERO_ unique and non-null, and it must follow column
        // creation because it references the column object.
        DataColumn[] P = new DataColumn[1];
        P[0] = Columns[PLANCOMISION_Const.NUMERO_];
        PrimaryKey = P;
    }
}
