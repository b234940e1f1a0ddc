/*
 * Holds one row of a generic TEMP table: an integer FILA_ key plus twenty string columns COL1_ to
 * COL20_, mirrored by properties with the same names. The constructor calls Nueva, which adds the
 * columns, gives each string column a MaxLength and an empty-string starting value, and sets FILA_
 * as the primary key. SetTable replaces the table's rows with one row built from the properties.
 * SetProperty copies a row back into the properties, the first row by default, so all twenty names
 * must match across the three methods.
 */
using System;
using System.Data;
using Comunes;

public class TEMP : SylaVel.Tabla
{
    /// <summary>
    /// FILA_ is the primary key and the only non-string column. It defaults to 0, so SetTable on a
    /// new instance writes a row with FILA_ 0.
    /// </summary>
    public int FILA_
    {
        get;
        set;
    } = default(int);

    /// <summary>
    /// COL1_ is the wide column, with a limit of 4096 in both SetTable and Nueva, against 256 for
    /// COL2_ to COL20_.
    /// </summary>
    public string COL1_
    {
        get;
        set;
    } = default(string);

    public string COL2_
    {
        get;
        set;
    } = default(string);

    public string COL3_
    {
        get;
        set;
    } = default(string);

    public string COL4_
    {
        get;
        set;
    } = default(string);

    public string COL5_
    {
        get;
        set;
    } = default(string);

    public string COL6_
    {
        get;
        set;
    } = default(string);

    public string COL7_
    {
        get;
        set;
    } = default(string);

    public string COL8_
    {
        get;
        set;
    } = default(string);

    public string COL9_
    {
        get;
        set;
    } = default(string);

    public string COL10_
    {
        get;
        set;
    } = default(string);

    public string COL11_
    {
        get;
        set;
    } = default(string);

    public string COL12_
    {
        get;
        set;
    } = default(string);

    public string COL13_
    {
        get;
        set;
    } = default(string);

    public string COL14_
    {
        get;
        set;
    } = default(string);

    public string COL15_
    {
        get;
        set;
    } = default(string);

    public string COL16_
    {
        get;
        set;
    } = default(string);

    public string COL17_
    {
        get;
        set;
    } = default(string);

    public string COL18_
    {
        get;
        set;
    } = default(string);

    public string COL19_
    {
        get;
        set;
    } = default(string);

    public string COL20_
    {
        get;
        set;
    } = default(string);

    /// <summary>
    /// Rows.Clear runs before Rows.Add, so the new row never meets an earlier one on FILA_, and the
    /// table ends with that single row.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        
        DataRow _drDatos = this.NewRow();
        _drDatos["FILA_"] = this.FILA_;
        // Each Left length equals the MaxLength of the same column in Nueva. ADO.NET refuses a
        // longer string with an ArgumentException that this method does not catch, so widening a
        // column means changing both numbers.
        _drDatos["COL1_"] = Comunes.FuncionesComunes.Left(this.COL1_,4096);
        _drDatos["COL2_"] = Comunes.FuncionesComunes.Left(this.COL2_,256);
        _drDatos["COL3_"] = Comunes.FuncionesComunes.Left(this.COL3_,256);
        _drDatos["COL4_"] = Comunes.FuncionesComunes.Left(this.COL4_,256);
        _drDatos["COL5_"] = Comunes.FuncionesComunes.Left(this.COL5_,256);
        _drDatos["COL6_"] = Comunes.FuncionesComunes.Left(this.COL6_,256);
        _drDatos["COL7_"] = Comunes.FuncionesComunes.Left(this.COL7_,256);
        _drDatos["COL8_"] = Comunes.FuncionesComunes.Left(this.COL8_,256);
        _drDatos["COL9_"] = Comunes.FuncionesComunes.Left(this.COL9_,256);
        _drDatos["COL10_"] = Comunes.FuncionesComunes.Left(this.COL10_,256);
        _drDatos["COL11_"] = Comunes.FuncionesComunes.Left(this.COL11_,256);
        _drDatos["COL12_"] = Comunes.FuncionesComunes.Left(this.COL12_,256);
        _drDatos["COL13_"] = Comunes.FuncionesComunes.Left(this.COL13_,256);
        _drDatos["COL14_"] = Comunes.FuncionesComunes.Left(this.COL14_,256);
        _drDatos["COL15_"] = Comunes.FuncionesComunes.Left(this.COL15_,256);
        _drDatos["COL16_"] = Comunes.FuncionesComunes.Left(this.COL16_,256);
        _drDatos["COL17_"] = Comunes.FuncionesComunes.Left(this.COL17_,256);
        _drDatos["COL18_"] = Comunes.FuncionesComunes.Left(this.COL18_,256);
        _drDatos["COL19_"] = Comunes.FuncionesComunes.Left(this.COL19_,256);
        _drDatos["COL20_"] = Comunes.FuncionesComunes.Left(this.COL20_,256);
        Rows.Add(_drDatos);
    }
    /// <summary>
    /// Passing null reads Rows[0], normally the row SetTable added. With no rows, the
    /// IndexOutOfRangeException is swallowed by the empty catch.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            // Assignments run from top to bottom. If one throws, for example because a column name
            // is missing, the catch ends the copy: properties before it are already updated and
            // those after it keep their previous values.
            this.FILA_ = FuncionesComunes.NNInt32(r["FILA_"]);
            this.COL1_ = FuncionesComunes.NNString(r["COL1_"]);
            this.COL2_ = FuncionesComunes.NNString(r["COL2_"]);
            this.COL3_ = FuncionesComunes.NNString(r["COL3_"]);
            this.COL4_ = FuncionesComunes.NNString(r["COL4_"]);
            this.COL5_ = FuncionesComunes.NNString(r["COL5_"]);
            this.COL6_ = FuncionesComunes.NNString(r["COL6_"]);
            this.COL7_ = FuncionesComunes.NNString(r["COL7_"]);
            this.COL8_ = FuncionesComunes.NNString(r["COL8_"]);
            this.COL9_ = FuncionesComunes.NNString(r["COL9_"]);
            this.COL10_ = FuncionesComunes.NNString(r["COL10_"]);
            this.COL11_ = FuncionesComunes.NNString(r["COL11_"]);
            this.COL12_ = FuncionesComunes.NNString(r["COL12_"]);
            this.COL13_ = FuncionesComunes.NNString(r["COL13_"]);
            this.COL14_ = FuncionesComunes.NNString(r["COL14_"]);
            this.COL15_ = FuncionesComunes.NNString(r["COL15_"]);
            this.COL16_ = FuncionesComunes.NNString(r["COL16_"]);
            this.COL17_ = FuncionesComunes.NNString(r["COL17_"]);
            this.COL18_ = FuncionesComunes.NNString(r["COL18_"]);
            this.COL19_ = FuncionesComunes.NNString(r["COL19_"]);
            this.COL20_ = FuncionesComunes.NNString(r["COL20_"]);
        }
        catch (Exception)
        {}
    }
    /// <summary>
    /// Property initializers set the strings to null and FILA_ to 0 before base(ENr) runs; Nueva
    /// then replaces every string with an empty string.
    /// </summary>
    public TEMP(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        this.TableName = "TEMP";
        // _with7 is an alias for this.Columns, and _col is reused to hold whichever column was
        // just added.
        var _with7 = this.Columns;
        System.Data.DataColumn _col;
        // Only FILA_ is made non-null; the twenty string columns keep AllowDBNull true.
        _col = _with7.Add("FILA_", System.Type.GetType("System.Int32"));
        _col.Caption = "FILA_";
        _col.AllowDBNull = false;
        _col = _with7.Add("COL1_", System.Type.GetType("System.String"));
        _col.Caption = "COL1_";
        _col.MaxLength = 4096;
        // Assigning the property here gives a new instance empty strings, while the column's own
        // DefaultValue stays DBNull.
        this.COL1_ = "";
        _col = _with7.Add("COL2_", System.Type.GetType("System.String"));
        _col.Caption = "COL2_";
        _col.MaxLength = 256;
        this.COL2_ = "";
        _col = _with7.Add("COL3_", System.Type.GetType("System.String"));
        _col.Caption = "COL3_";
        _col.MaxLength = 256;
        this.COL3_ = "";
        _col = _with7.Add("COL4_", System.Type.GetType("System.String"));
        _col.Caption = "COL4_";
        _col.MaxLength = 256;
        this.COL4_ = "";
        _col = _with7.Add("COL5_", System.Type.GetType("System.String"));
        _col.Caption = "COL5_";
        _col.MaxLength = 256;
        this.COL5_ = "";
        _col = _with7.Add("COL6_", System.Type.GetType("System.String"));
        _col.Caption = "COL6_";
        _col.MaxLength = 256;
        this.COL6_ = "";
        _col = _with7.Add("COL7_", System.Type.GetType("System.String"));
        _col.Caption = "COL7_";
        _col.MaxLength = 256;
        this.COL7_ = "";
        _col = _with7.Add("COL8_", System.Type.GetType("System.String"));
        _col.Caption = "COL8_";
        _col.MaxLength = 256;
        this.COL8_ = "";
        _col = _with7.Add("COL9_", System.Type.GetType("System.String"));
        _col.Caption = "COL9_";
        _col.MaxLength = 256;
        this.COL9_ = "";
        _col = _with7.Add("COL10_", System.Type.GetType("System.String"));
        _col.Caption = "COL10_";
        _col.MaxLength = 256;
        this.COL10_ = "";
        _col = _with7.Add("COL11_", System.Type.GetType("System.String"));
        _col.Caption = "COL11_";
        _col.MaxLength = 256;
        this.COL11_ = "";
        _col = _with7.Add("COL12_", System.Type.GetType("System.String"));
        _col.Caption = "COL12_";
        _col.MaxLength = 256;
        this.COL12_ = "";
        _col = _with7.Add("COL13_", System.Type.GetType("System.String"));
        _col.Caption = "COL13_";
        _col.MaxLength = 256;
        this.COL13_ = "";
        _col = _with7.Add("COL14_", System.Type.GetType("System.String"));
        _col.Caption = "COL14_";
        _col.MaxLength = 256;
        this.COL14_ = "";
        _col = _with7.Add("COL15_", System.Type.GetType("System.String"));
        _col.Caption = "COL15_";
        _col.MaxLength = 256;
        this.COL15_ = "";
        _col = _with7.Add("COL16_", System.Type.GetType("System.String"));
        _col.Caption = "COL16_";
        _col.MaxLength = 256;
        this.COL16_ = "";
        _col = _with7.Add("COL17_", System.Type.GetType("System.String"));
        _col.Caption = "COL17_";
        _col.MaxLength = 256;
        this.COL17_ = "";
        _col = _with7.Add("COL18_", System.Type.GetType("System.String"));
        _col.Caption = "COL18_";
        _col.MaxLength = 256;
        this.COL18_ = "";
        _col = _with7.Add("COL19_", System.Type.GetType("System.String"));
        _col.Caption = "COL19_";
        _col.MaxLength = 256;
        this.COL19_ = "";
        // COL20_ is the last column. Adding another column needs a property, a Left call in
        // SetTable, a read in SetProperty and an Add here.
        _col = _with7.Add("COL20_", System.Type.GetType("System.String"));
        _col.Caption = "COL20_";
        _col.MaxLength = 256;
        this.COL20_ = "";
        // A one-column key on FILA_, so rows loaded with a repeated FILA_ raise a
        // ConstraintException.
        DataColumn[] _pk7 = new DataColumn[1];
        _pk7[0] = this.Columns["FILA_"];
        this.PrimaryKey = _pk7;
    }
}
