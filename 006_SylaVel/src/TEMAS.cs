/*
 * Holds one TEMAS record of NUMERO_ and NOMBRE_ and keeps it in step with a one-row DataTable.
 * Nueva defines both columns as non-null with NUMERO_ as the key, SetTable writes the pair and
 * SetProperty reads it back.
 */
using System;
using System.Data;
using Comunes;

public class TEMAS : SylaVel.Tabla
{
    public short NUMERO_
    {
        get;
        set;
    } = default(short);

    public string NOMBRE_
    {
        get;
        set;
    } = default(string);

    public override void SetTable()
    {
        Rows.Clear();
        
        DataRow _drDatos = this.NewRow();
        _drDatos["NUMERO_"] = this.NUMERO_;
        _drDatos["NOMBRE_"] = Comunes.FuncionesComunes.Left(this.NOMBRE_,40);
        Rows.Add(_drDatos);
    }
    /// <summary>
    /// Null selects Rows[0]. Failures such as having no rows yet are swallowed, and later
    /// properties are left unchanged.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            this.NUMERO_ = FuncionesComunes.NNInt16(r["NUMERO_"]);
            this.NOMBRE_ = FuncionesComunes.NNString(r["NOMBRE_"]);
        }
        catch (Exception)
        {}
    }
    public TEMAS(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        this.TableName = "TEMAS";
        var _with6 = this.Columns;
        System.Data.DataColumn _col;
        _col = _with6.Add("NUMERO_", System.Type.GetType("System.Int16"));
        _col.Caption = "Numero";
        _col.AllowDBNull = false;
        _col = _with6.Add("NOMBRE_", System.Type.GetType("System.String"));
        _col.Caption = "Nombre";
        _col.MaxLength = 40;
        this.NOMBRE_ = "";
        // This makes NOMBRE_, the column just added, non-null. Together with the empty string
        // assigned above, a new instance starts with a non-null NOMBRE_.
        _col.AllowDBNull = false;
        DataColumn[] _pk6 = new DataColumn[1];
        _pk6[0] = this.Columns["NUMERO_"];
        this.PrimaryKey = _pk6;
    }
}
