/*
 * Holds one PERUSUARIOS record: CASOUS_ and USUARI_ form the composite key, and HABILI_ is a
 * non-null boolean flag. Nueva, run once from the constructor, builds the three columns and the
 * key. SetTable replaces whatever rows the table holds with one row built from the properties.
 * SetProperty reads a row back into the properties, falling back to Rows[0] when passed null.
 */
using System;
using System.Data;
using Comunes;

///<summary>Usuarios habilitados a accdeder a operaciones con tarjetas de cr卜ito<para>Tabla = PERUSUARIOS</para></summary>
public class PERUSUARIOS : Tabla
{
    private string _CASOUS_;
    public string CASOUS_
    {
        get
        {
            return _CASOUS_;
        }

        set
        {
            _CASOUS_ = value;
        }
    }

    private short _USUARI_;
    public short USUARI_
    {
        get
        {
            return _USUARI_;
        }

        set
        {
            _USUARI_ = value;
        }
    }

    private bool _HABILI_;
    public bool HABILI_
    {
        get
        {
            return _HABILI_;
        }

        set
        {
            _HABILI_ = value;
        }
    }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow r = this.NewRow();
        // The truncation length 10 must stay equal to the MaxLength set in Nueva, or an over-long
        // value would be rejected by the column.
        r[PERUSUARIOS_Const.CASOUS_] = FuncionesComunes.Left(CASOUS_, 10);
        r[PERUSUARIOS_Const.USUARI_] = USUARI_;
        r[PERUSUARIOS_Const.HABILI_] = HABILI_;
        Rows.Add(r);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            // Fields are assigned in order, so an exception on a later column leaves the earlier
            // properties already overwritten and the rest unchanged, because the catch discards
            // it.
            CASOUS_ = FuncionesComunes.NNString(r[PERUSUARIOS_Const.CASOUS_]);
            USUARI_ = FuncionesComunes.NNInt16(r[PERUSUARIOS_Const.USUARI_]);
            HABILI_ = FuncionesComunes.NNBoolean(r[PERUSUARIOS_Const.HABILI_]);
        }
        catch (System.Exception ex)
        {
        }
    }

    public PERUSUARIOS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = PERUSUARIOS_Const._Name;
        Columns.Add(PERUSUARIOS_Const.CASOUS_, Type.GetType(_String));
        {
            var withBlock = Columns[PERUSUARIOS_Const.CASOUS_];
            withBlock.Caption = PERUSUARIOS_Const._Cap_CASOUS_;
            withBlock.MaxLength = 10;
            // Gives the string property its default while the schema is built, before any row
            // exists; USUARI_ and HABILI_ keep the type defaults 0 and false until they are set.
            CASOUS_ = _DOSCERO;
            withBlock.AllowDBNull = false;
        }
        Columns.Add(PERUSUARIOS_Const.USUARI_, Type.GetType(_Int16));
        {
            var withBlock = Columns[PERUSUARIOS_Const.USUARI_];
            withBlock.Caption = PERUSUARIOS_Const._Cap_USUARI_;
            withBlock.AllowDBNull = false;
        }
        Columns.Add(PERUSUARIOS_Const.HABILI_, Type.GetType(_Boolean));
        {
            var withBlock = Columns[PERUSUARIOS_Const.HABILI_];
            withBlock.Caption = PERUSUARIOS_Const._Cap_HABILI_;
            withBlock.AllowDBNull = false;
        }
        Columns[PERUSUARIOS_Const.CASOUS_].ExtendedProperties.Add("TableRelation", _FechaMinDate);
        Columns[PERUSUARIOS_Const.USUARI_].ExtendedProperties.Add("getTableName", PICKING_ESTADOS_Const.NUMERO_);

        DataColumn[] P = new DataColumn[2];
        P[0] = Columns[PERUSUARIOS_Const.CASOUS_];
        P[1] = Columns[PERUSUARIOS_Const.USUARI_];
        PrimaryKey = P;
    }
}
