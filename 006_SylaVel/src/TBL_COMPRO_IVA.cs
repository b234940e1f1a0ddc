/*
 * Keeps one TBL_COMPRO_IVA record of four properties in step with a one-row DataTable keyed on the
 * pair CODCOM_ and LETRA_. The constructor builds the schema through Nueva, SetTable writes the
 * properties as the sole row, and SetProperty reads a row back into them.
 */
using System;
using System.Data;
using Comunes;

public class TBL_COMPRO_IVA : SylaVel.Tabla
{
    public string CODCOM_
    {
        get;
        set;
    } = default(string);

    public string LETRA_
    {
        get;
        set;
    } = default(string);

    public short CODIGO_
    {
        get;
        set;
    } = default(short);

    public short REEMPAFIP_
    {
        get;
        set;
    } = default(short);

    public override void SetTable()
    {
        Rows.Clear();
        
        DataRow _drDatos = this.NewRow();
        // The limits 3 and 1 match the MaxLength that Nueva gives these columns; the column would
        // refuse a longer string with an exception.
        _drDatos["CODCOM_"] = FuncionesComunes.Left(this.CODCOM_,3);
        _drDatos["LETRA_"] = FuncionesComunes.Left(this.LETRA_,1);
        _drDatos["CODIGO_"] = this.CODIGO_;
        _drDatos["REEMPAFIP_"] = this.REEMPAFIP_;
        Rows.Add(_drDatos);
    }
    /// <summary>
    /// Null means Rows[0]. The empty catch hides a missing row or a bad column name, and properties
    /// assigned before the failure keep their new values.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            this.CODCOM_ = FuncionesComunes.NNString(r["CODCOM_"]);
            this.LETRA_ = FuncionesComunes.NNString(r["LETRA_"]);
            this.CODIGO_ = FuncionesComunes.NNInt16(r["CODIGO_"]);
            this.REEMPAFIP_ = FuncionesComunes.NNInt16(r["REEMPAFIP_"]);
        }
        catch (Exception)
        {}
    }
    public TBL_COMPRO_IVA(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        this.TableName = "TBL_COMPRO_IVA";
        var _with3 = this.Columns;
        System.Data.DataColumn _col;
        _col = _with3.Add("CODCOM_", System.Type.GetType("System.String"));
        _col.Caption = "CODCOM_";
        _col.MaxLength = 3;
        this.CODCOM_ = "";
        // Both key parts are made non-null here, which setting PrimaryKey would also impose.
        _col.AllowDBNull = false;
        _col = _with3.Add("LETRA_", System.Type.GetType("System.String"));
        _col.Caption = "LETRA_";
        _col.MaxLength = 1;
        this.LETRA_ = "";
        _col.AllowDBNull = false;
        _col = _with3.Add("CODIGO_", System.Type.GetType("System.Int16"));
        _col.Caption = "CODIGO_";
        _col.AllowDBNull = false;
        _col = _with3.Add("REEMPAFIP_", System.Type.GetType("System.Int16"));
        _col.Caption = "REEMPAFIP_";
        // The key is composite, so two rows may share CODCOM_ when LETRA_ differs, but not both
        // values.
        DataColumn[] _pk3 = new DataColumn[2];
        _pk3[0] = this.Columns["CODCOM_"];
        _pk3[1] = this.Columns["LETRA_"];
        this.PrimaryKey = _pk3;
    }
}
