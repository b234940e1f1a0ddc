/*
 * Carries one TERCERIZACIONESOR record between seven properties and a one-row DataTable. Nueva,
 * called from the constructor, adds the columns, the integer NUMERO_ key and extended properties.
 * SetTable writes the properties as the table's only row, and SetProperty reads a row back, the
 * first row by default.
 */
using System;
using System.Data;
using Comunes;

public class TERCERIZACIONESOR : SylaVel.Tabla
{
    public int NUMERO_
    {
        get;
        set;
    } = default(int);

    public int ORDREP_
    {
        get;
        set;
    } = default(int);

    /// <summary>
    /// An unset DateTime is DateTime.MinValue, and SetTable stores that value rather than DBNull,
    /// so FECSAL_ and FECING_ always hold a date in rows built here.
    /// </summary>
    public DateTime FECSAL_
    {
        get;
        set;
    } = default(DateTime);

    public DateTime FECING_
    {
        get;
        set;
    } = default(DateTime);

    public int CUENTA_
    {
        get;
        set;
    } = default(int);

    public decimal COSTO_
    {
        get;
        set;
    } = default(decimal);

    public string OBSERV_
    {
        get;
        set;
    } = default(string);

    public override void SetTable()
    {
        Rows.Clear();
        
        DataRow _drDatos = this.NewRow();
        _drDatos["NUMERO_"] = this.NUMERO_;
        _drDatos["ORDREP_"] = this.ORDREP_;
        _drDatos["FECSAL_"] = this.FECSAL_;
        _drDatos["FECING_"] = this.FECING_;
        _drDatos["CUENTA_"] = this.CUENTA_;
        _drDatos["COSTO_"] = this.COSTO_;
        // 250 matches the MaxLength of OBSERV_ in Nueva; a longer string would make the column
        // throw.
        _drDatos["OBSERV_"] = Comunes.FuncionesComunes.Left(this.OBSERV_,250);
        Rows.Add(_drDatos);
    }
    /// <summary>
    /// A null argument means Rows[0]. Any exception silently ends the copy, leaving the properties
    /// from that point on unchanged.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            this.NUMERO_ = FuncionesComunes.NNInt32(r["NUMERO_"]);
            this.ORDREP_ = FuncionesComunes.NNInt32(r["ORDREP_"]);
            this.FECSAL_ = FuncionesComunes.NNDateTime(r["FECSAL_"]);
            this.FECING_ = FuncionesComunes.NNDateTime(r["FECING_"]);
            this.CUENTA_ = FuncionesComunes.NNInt32(r["CUENTA_"]);
            this.COSTO_ = FuncionesComunes.NNDecimal(r["COSTO_"]);
            this.OBSERV_ = FuncionesComunes.NNString(r["OBSERV_"]);
        }
        catch (Exception)
        {}
    }
    public TERCERIZACIONESOR(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        this.TableName = "TERCERIZACIONESOR";
        var _with10 = this.Columns;
        System.Data.DataColumn _col;
        _col = _with10.Add("NUMERO_", System.Type.GetType("System.Int32"));
        _col.Caption = "Numero";
        // Only NUMERO_ is non-null; ORDREP_, the two dates, CUENTA_, COSTO_ and OBSERV_ accept
        // DBNull in rows loaded from elsewhere.
        _col.AllowDBNull = false;
        _col = _with10.Add("ORDREP_", System.Type.GetType("System.Int32"));
        _col.Caption = "ORDREP_";
        _col = _with10.Add("FECSAL_", System.Type.GetType("System.DateTime"));
        _col.Caption = "FECSAL_";
        _col = _with10.Add("FECING_", System.Type.GetType("System.DateTime"));
        _col.Caption = "FECING_";
        _col = _with10.Add("CUENTA_", System.Type.GetType("System.Int32"));
        _col.Caption = "Cuenta";
        _col = _with10.Add("COSTO_", System.Type.GetType("System.Decimal"));
        _col.Caption = "COSTO_";
        _col = _with10.Add("OBSERV_", System.Type.GetType("System.String"));
        _col.Caption = "OBSERV_";
        _col.MaxLength = 250;
        this.OBSERV_ = "";
        DataColumn[] _pk10 = new DataColumn[1];
        _pk10[0] = this.Columns["NUMERO_"];
        this.PrimaryKey = _pk10;
        // Buscar and Prot are stored as column metadata that this class never reads. A second Add
        // of the same key on one column would throw.
        this.Columns["CUENTA_"].ExtendedProperties.Add("Buscar", false);
        this.Columns["ORDREP_"].ExtendedProperties.Add("Prot", "NUMERO_");
    }
}
