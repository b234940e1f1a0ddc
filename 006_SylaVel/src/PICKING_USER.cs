/*
 * Maps one PICKING_USER pair, an int NROPIC_ and a short USUARI_, which together form the primary
 * key. The constructor builds both non-null columns through Nueva. SetTable rewrites the table as
 * the single row held in the properties, and SetProperty copies a row, or Rows[0] when given null,
 * back into them.
 */
using System;
using System.Data;
using Comunes;

///<summary>Usuarios Habilitados a Operar con este Concepto<para>Tabla = PICKING_USER</para></summary>
public class PICKING_USER : Tabla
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

    public override void SetTable()
    {
        Rows.Clear();
        DataRow r = this.NewRow();
        r[PICKING_USER_Const.NROPIC_] = NROPIC_;
        // USUARI_ is a short written to an Int16 column, so it is written as is; only string
        // columns in these tables go through Left.
        r[PICKING_USER_Const.USUARI_] = USUARI_;
        Rows.Add(r);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // On an empty table Rows[0] throws, and the swallowed exception leaves both properties
            // unchanged.
            if (r == null)
                r = Rows[0];
            NROPIC_ = FuncionesComunes.NNInt32(r[PICKING_USER_Const.NROPIC_]);
            USUARI_ = FuncionesComunes.NNInt16(r[PICKING_USER_Const.USUARI_]);
        }
        catch (System.Exception ex)
        {
        }
    }

    public PICKING_USER(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = PICKING_USER_Const._Name;
        Columns.Add(PICKING_USER_Const.NROPIC_, Type.GetType(_Int32));
        {
            var withBlock = Columns[PICKING_USER_Const.NROPIC_];
            withBlock.Caption = PICKING_USER_Const._Cap_NROPIC_;
            withBlock.AllowDBNull = false;
        }
        Columns.Add(PICKING_USER_Const.USUARI_, Type.GetType(_Int16));
        {
            var withBlock = Columns[PICKING_USER_Const.USUARI_];
            withBlock.Caption = PICKING_USER_Const._Cap_USUARI_;
            withBlock.AllowDBNull = false;
        }
        Columns[PICKING_USER_Const.NROPIC_].ExtendedProperties.Add("getTableName", PESAJES_Const.NUMINT_);
        Columns[PICKING_USER_Const.USUARI_].ExtendedProperties.Add("getTableName", PICKING_ESTADOS_Const.NUMERO_);

        // The same NROPIC_ with different USUARI_ values, for example (4, 1) and (4, 2), are
        // separate rows under this key.
        DataColumn[] P = new DataColumn[2];
        P[0] = Columns[PICKING_USER_Const.NROPIC_];
        P[1] = Columns[PICKING_USER_Const.USUARI_];
        PrimaryKey = P;
    }
}
