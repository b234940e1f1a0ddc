/*
 * Maps one record of eighteen fields between typed properties and a single-row table whose columns
 * are built in the constructor. The constructor runs the base setup and then Nueva, which adds the
 * typed columns with captions, length limits, a primary key on the number column and one metadata
 * tag. SetTable copies the properties into a fresh row, replacing whatever rows the table held.
 * SetProperty reads a row back into the properties and falls back to the first row when given
 * null. Column names, captions and metadata keys all come from GFunctions constants, so a column
 * only round-trips if all three methods use the same constant for it.
 */
using System;
using System.Data;
using System.Data.SqlTypes;
using SylaVel;
using Comunes;
using Newtonsoft.Json;
using BE_Queries;

public class UBICACIONES_ART : Tabla
{
    /// <summary>
    /// Backs the primary key column, which Nueva types as Int32 and marks non-null.
    /// </summary>
    public Int32 NUMERO_ { get; set; }
    public String NOMBRE_ { get; set; }
    public String CODIGO_ { get; set; }
    /// <summary>
    /// Its column carries the Related metadata tag added at the end of Nueva, whose value is the
    /// number column's name.
    /// </summary>
    public Int16 DEPOSI_ { get; set; }
    public Int16 ORDEN_ { get; set; }
    public Decimal CAPACI_ { get; set; }
    public Boolean PICKING_ { get; set; }
    public Boolean ROBOT_ { get; set; }
    public String FILA_ { get; set; }
    public String COLUMNA_ { get; set; }
    public String ALTURA_ { get; set; }
    public Int32 HILO_ { get; set; }
    public Decimal ANCHO_ { get; set; }
    public Decimal ALTO_ { get; set; }
    public Decimal FONDO_ { get; set; }
    public Boolean SINCTRL_ { get; set; }
    public Boolean SINUSO_ { get; set; }
    public Boolean MANUAL_ { get; set; }

    public override void SetTable()
    {
        // Clearing first keeps the table at exactly one row: after SetTable the row count is 1
        // whether it was 0 or 5 before, so this call can never add a duplicate key.
        Rows.Clear();
        DataRow row = NewRow();
        row[GFunctions.UBICACIONES_ART_NUMERO_COL] = this.NUMERO_;
        // Each string goes through Left with the same limit as its column's MaxLength in Nueva (40
        // here, then 20, 10, 10 and 10). Assigning a DataColumn a string longer than its MaxLength
        // throws, so the two numbers must change together.
        row[GFunctions.UBICACIONES_ART_NOMBRE_COL] = this.NOMBRE_.Left(40);
        row[GFunctions.UBICACIONES_ART_CODIGO_COL] = this.CODIGO_.Left(20);
        row[GFunctions.UBICACIONES_ART_DEPOSI_COL] = this.DEPOSI_;
        row[GFunctions.UBICACIONES_ART_ORDEN_COL] = this.ORDEN_;
        row[GFunctions.UBICACIONES_ART_CAPACI_COL] = this.CAPACI_;
        row[GFunctions.UBICACIONES_ART_PICKING_COL] = this.PICKING_;
        row[GFunctions.UBICACIONES_ART_ROBOT_COL] = this.ROBOT_;
        row[GFunctions.UBICACIONES_ART_FILA_COL] = this.FILA_.Left(10);
        row[GFunctions.UBICACIONES_ART_COLUMNA_COL] = this.COLUMNA_.Left(10);
        row[GFunctions.UBICACIONES_ART_ALTURA_COL] = this.ALTURA_.Left(10);
        row[GFunctions.UBICACIONES_ART_HILO_COL] = this.HILO_;
        row[GFunctions.UBICACIONES_ART_ANCHO_COL] = this.ANCHO_;
        row[GFunctions.UBICACIONES_ART_ALTO_COL] = this.ALTO_;
        row[GFunctions.UBICACIONES_ART_FONDO_COL] = this.FONDO_;
        row[GFunctions.UBICACIONES_ART_SINCTRL_COL] = this.SINCTRL_;
        row[GFunctions.UBICACIONES_ART_SINUSO_COL] = this.SINUSO_;
        row[GFunctions.UBICACIONES_ART_MANUAL_COL] = this.MANUAL_;
        // Adding the row enforces the primary key and the non-null rule on the number column;
        // every column is assigned above, so none stays DBNull.
        Rows.Add(row);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // With no row given, the first row is used, normally the one SetTable wrote. On an
            // empty table Rows[0] throws, and the catch below leaves every property unchanged.
            if (r == null) r = Rows[0];
            // Conversions run in order, so an exception partway, such as one from a missing column
            // name, leaves the earlier properties updated and the later ones at their old values,
            // with nothing reported to the caller.
            this.NUMERO_ = r[GFunctions.UBICACIONES_ART_NUMERO_COL].NNInt32();
            this.NOMBRE_ = r[GFunctions.UBICACIONES_ART_NOMBRE_COL].NNString();
            this.CODIGO_ = r[GFunctions.UBICACIONES_ART_CODIGO_COL].NNString();
            this.DEPOSI_ = r[GFunctions.UBICACIONES_ART_DEPOSI_COL].NNInt16();
            this.ORDEN_ = r[GFunctions.UBICACIONES_ART_ORDEN_COL].NNInt16();
            this.CAPACI_ = r[GFunctions.UBICACIONES_ART_CAPACI_COL].NNDecimal();
            this.PICKING_ = r[GFunctions.UBICACIONES_ART_PICKING_COL].NNBoolean();
            this.ROBOT_ = r[GFunctions.UBICACIONES_ART_ROBOT_COL].NNBoolean();
            this.FILA_ = r[GFunctions.UBICACIONES_ART_FILA_COL].NNString();
            this.COLUMNA_ = r[GFunctions.UBICACIONES_ART_COLUMNA_COL].NNString();
            this.ALTURA_ = r[GFunctions.UBICACIONES_ART_ALTURA_COL].NNString();
            this.HILO_ = r[GFunctions.UBICACIONES_ART_HILO_COL].NNInt32();
            this.ANCHO_ = r[GFunctions.UBICACIONES_ART_ANCHO_COL].NNDecimal();
            this.ALTO_ = r[GFunctions.UBICACIONES_ART_ALTO_COL].NNDecimal();
            this.FONDO_ = r[GFunctions.UBICACIONES_ART_FONDO_COL].NNDecimal();
            this.SINCTRL_ = r[GFunctions.UBICACIONES_ART_SINCTRL_COL].NNBoolean();
            this.SINUSO_ = r[GFunctions.UBICACIONES_ART_SINUSO_COL].NNBoolean();
            this.MANUAL_ = r[GFunctions.UBICACIONES_ART_MANUAL_COL].NNBoolean();
        }
        catch (Exception)
        {
        }
    }

    /// <summary>
    /// The base constructor runs first with ENr. Nueva must run before SetTable or SetProperty,
    /// because both index columns that only Nueva creates.
    /// </summary>
    public UBICACIONES_ART(Entorno ENr)
        : base(ENr)
    {
        this.Nueva();
        return;
    }

    private void Nueva()
    {
        // Columns are added one at a time and c is reassigned each time, so each Caption,
        // MaxLength or AllowDBNull line applies to the column added just above it.
        this.TableName = GFunctions.STRUC_UBICACIONES_ART;
        DataColumn c = this.Columns.Add(GFunctions.UBICACIONES_ART_NUMERO_COL, System.Type.GetType("System.Int32"));
        c.Caption = GFunctions.UBICACIONES_ART_NUMERO_CAP;
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.UBICACIONES_ART_NOMBRE_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.UBICACIONES_ART_NOMBRE_CAP;
        c.MaxLength = 40;
        // String properties start from GFunctions.GLOType_String here; numeric and boolean
        // properties keep their C# defaults of 0 and false.
        NOMBRE_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.UBICACIONES_ART_CODIGO_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.UBICACIONES_ART_CODIGO_CAP;
        c.MaxLength = 20;
        CODIGO_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.UBICACIONES_ART_DEPOSI_COL, System.Type.GetType("System.Int16"));
        c.Caption = GFunctions.UBICACIONES_ART_DEPOSI_CAP;
        c = Columns.Add(GFunctions.UBICACIONES_ART_ORDEN_COL, System.Type.GetType("System.Int16"));
        c.Caption = GFunctions.UBICACIONES_ART_ORDEN_CAP;
        c = Columns.Add(GFunctions.UBICACIONES_ART_CAPACI_COL, System.Type.GetType("System.Decimal"));
        c.Caption = GFunctions.UBICACIONES_ART_CAPACI_CAP;
        c = Columns.Add(GFunctions.UBICACIONES_ART_PICKING_COL, System.Type.GetType("System.Boolean"));
        c.Caption = GFunctions.UBICACIONES_ART_PICKING_CAP;
        c = Columns.Add(GFunctions.UBICACIONES_ART_ROBOT_COL, System.Type.GetType("System.Boolean"));
        c.Caption = GFunctions.UBICACIONES_ART_ROBOT_CAP;
        c = Columns.Add(GFunctions.UBICACIONES_ART_FILA_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.UBICACIONES_ART_FILA_CAP;
        c.MaxLength = 10;
        FILA_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.UBICACIONES_ART_COLUMNA_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.UBICACIONES_ART_COLUMNA_CAP;
        c.MaxLength = 10;
        COLUMNA_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.UBICACIONES_ART_ALTURA_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.UBICACIONES_ART_ALTURA_CAP;
        c.MaxLength = 10;
        ALTURA_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.UBICACIONES_ART_HILO_COL, System.Type.GetType("System.Int32"));
        c.Caption = GFunctions.UBICACIONES_ART_HILO_CAP;
        c = Columns.Add(GFunctions.UBICACIONES_ART_ANCHO_COL, System.Type.GetType("System.Decimal"));
        c.Caption = GFunctions.UBICACIONES_ART_ANCHO_CAP;
        c = Columns.Add(GFunctions.UBICACIONES_ART_ALTO_COL, System.Type.GetType("System.Decimal"));
        c.Caption = GFunctions.UBICACIONES_ART_ALTO_CAP;
        c = Columns.Add(GFunctions.UBICACIONES_ART_FONDO_COL, System.Type.GetType("System.Decimal"));
        c.Caption = GFunctions.UBICACIONES_ART_FONDO_CAP;
        c = Columns.Add(GFunctions.UBICACIONES_ART_SINCTRL_COL, System.Type.GetType("System.Boolean"));
        c.Caption = GFunctions.UBICACIONES_ART_SINCTRL_CAP;
        c = Columns.Add(GFunctions.UBICACIONES_ART_SINUSO_COL, System.Type.GetType("System.Boolean"));
        c.Caption = GFunctions.UBICACIONES_ART_SINUSO_CAP;
        c = Columns.Add(GFunctions.UBICACIONES_ART_MANUAL_COL, System.Type.GetType("System.Boolean"));
        c.Caption = GFunctions.UBICACIONES_ART_MANUAL_CAP;
        // The number column alone forms the primary key, which ADO.NET also makes unique and
        // non-null.
        DataColumn[] lst = new DataColumn[1];
        lst[0] = this.Columns[GFunctions.UBICACIONES_ART_NUMERO_COL];
        this.PrimaryKey = lst;
        // The tag goes into the deposit column's ExtendedProperties under the Related key. This
        // class only writes it. Add would throw on an existing key, but Nueva runs once per
        // instance.
        this.Columns[GFunctions.UBICACIONES_ART_DEPOSI_COL].ExtendedProperties.Add(GFunctions.GLOType_Related, GFunctions.UBICACIONES_ART_NUMERO_COL);
    }
}
