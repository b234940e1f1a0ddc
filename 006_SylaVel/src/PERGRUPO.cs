/*
 * Maps one row of the PERGRUPO table onto two properties: a 10-character CASOUS_ and a short
 * GRUPO_, which together form the composite primary key. The constructor runs Nueva to build the
 * schema. SetTable copies the properties into a single fresh row, and SetProperty copies a row, or
 * the first row when given null, back into the properties, so the object and its table mirror each
 * other one record at a time.
 */
using System;
using System.Data;
using Comunes;

///<summary>Restricci蚤 de acceso a art僗ulos<para>Tabla = PERGRUPO</para></summary>
public class PERGRUPO : Tabla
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

    private short _GRUPO_;
    public short GRUPO_
    {
        get
        {
            return _GRUPO_;
        }

        set
        {
            _GRUPO_ = value;
        }
    }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow r = this.NewRow();
        // Left is given 10, the same limit as the column's MaxLength, which the column enforces
        // when a value is assigned.
        r[PERGRUPO_Const.CASOUS_] = FuncionesComunes.Left(CASOUS_, 10);
        r[PERGRUPO_Const.GRUPO_] = GRUPO_;
        Rows.Add(r);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // When r is null and the table is empty, Rows[0] throws; the empty catch swallows it
            // and the properties keep their old values.
            if (r == null)
                r = Rows[0];
            CASOUS_ = FuncionesComunes.NNString(r[PERGRUPO_Const.CASOUS_]);
            GRUPO_ = FuncionesComunes.NNInt16(r[PERGRUPO_Const.GRUPO_]);
        }
        catch (Exception ex)
        {
        }
    }

    public PERGRUPO(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = PERGRUPO_Const._Name;
        Columns.Add(PERGRUPO_Const.CASOUS_, Type.GetType(_String));
        {
            var withBlock = Columns[PERGRUPO_Const.CASOUS_];
            withBlock.Caption = PERGRUPO_Const._Cap_CASOUS_;
            withBlock.MaxLength = 10;
            CASOUS_ = _DOSCERO;
            withBlock.AllowDBNull = false;
        }
        Columns.Add(PERGRUPO_Const.GRUPO_, Type.GetType(_Int16));
        {
            var withBlock = Columns[PERGRUPO_Const.GRUPO_];
            withBlock.Caption = PERGRUPO_Const._Cap_GRUPO_;
            withBlock.AllowDBNull = false;
        }
        Columns[PERGRUPO_Const.CASOUS_].ExtendedProperties.Add("TableRelation", _FechaMinDate);
        Columns[PERGRUPO_Const.GRUPO_].ExtendedProperties.Add("getTableName", PICKING_ESTADOS_Const.NUMERO_);

        DataColumn[] P = new DataColumn[2];
        P[0] = Columns[PERGRUPO_Const.CASOUS_];
        P[1] = Columns[PERGRUPO_Const.GRUPO_];
        PrimaryKey = P;
    }
}
