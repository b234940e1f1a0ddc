/*
 * Maps one record of fifteen fields, twelve of them strings and three booleans, to a single-row
 * table keyed by a string code. The constructor builds the columns through Nueva. SetTable passes
 * each string through Left with its column's length and writes a fresh row. SetProperty reads a
 * row back and falls back to the first row. Two columns carry metadata that name the code column,
 * one under the Master key and one under the Future key.
 */
using System;
using System.Data;
using System.Data.SqlTypes;
using SylaVel;
using Comunes;
using Newtonsoft.Json;
using BE_Queries;

public class USECASE : Tabla
{
    /// <summary>
    /// Backs the primary key, a string column limited to 10 characters and marked non-null.
    /// </summary>
    public String CODIGO_ { get; set; }
    public String DESCRI_ { get; set; }
    public Boolean BLOQUE_ { get; set; }
    public String RAMA_ { get; set; }
    public String LABEL_ { get; set; }
    public Boolean ESNODO_ { get; set; }
    public String NODO_ { get; set; }
    public String FORMUL_ { get; set; }
    public String PARAME_ { get; set; }
    public String IMAGE1_ { get; set; }
    public String IMAGE2_ { get; set; }
    public Boolean OCULTA_ { get; set; }
    public String WEBMNU_ { get; set; }
    public String WEBURL_ { get; set; }
    public String CONFIG_ { get; set; }

    public override void SetTable()
    {
        // Clearing before adding keeps exactly one row, so the string key can never collide with a
        // leftover row.
        Rows.Clear();
        DataRow row = NewRow();
        // Left limits run from 10 up to 10240, and each equals the MaxLength given to the same
        // column in Nueva. PARAME_ and CONFIG_ allow 2048 and 10240; no other string here allows
        // more than 100.
        row[GFunctions.USECASE_CODIGO_COL] = this.CODIGO_.Left(10);
        row[GFunctions.USECASE_DESCRI_COL] = this.DESCRI_.Left(40);
        row[GFunctions.USECASE_BLOQUE_COL] = this.BLOQUE_;
        row[GFunctions.USECASE_RAMA_COL] = this.RAMA_.Left(20);
        row[GFunctions.USECASE_LABEL_COL] = this.LABEL_.Left(40);
        row[GFunctions.USECASE_ESNODO_COL] = this.ESNODO_;
        row[GFunctions.USECASE_NODO_COL] = this.NODO_.Left(10);
        row[GFunctions.USECASE_FORMUL_COL] = this.FORMUL_.Left(40);
        row[GFunctions.USECASE_PARAME_COL] = this.PARAME_.Left(2048);
        row[GFunctions.USECASE_IMAGE1_COL] = this.IMAGE1_.Left(40);
        row[GFunctions.USECASE_IMAGE2_COL] = this.IMAGE2_.Left(40);
        row[GFunctions.USECASE_OCULTA_COL] = this.OCULTA_;
        row[GFunctions.USECASE_WEBMNU_COL] = this.WEBMNU_.Left(40);
        row[GFunctions.USECASE_WEBURL_COL] = this.WEBURL_.Left(100);
        row[GFunctions.USECASE_CONFIG_COL] = this.CONFIG_.Left(10240);
        Rows.Add(row);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // With r null the first row is read; on an empty table Rows[0] throws and the catch
            // keeps all old property values.
            if (r == null) r = Rows[0];
            // An exception on any later line stops the copy there, leaving a mix of new and old
            // values.
            this.CODIGO_ = r[GFunctions.USECASE_CODIGO_COL].NNString();
            this.DESCRI_ = r[GFunctions.USECASE_DESCRI_COL].NNString();
            this.BLOQUE_ = r[GFunctions.USECASE_BLOQUE_COL].NNBoolean();
            this.RAMA_ = r[GFunctions.USECASE_RAMA_COL].NNString();
            this.LABEL_ = r[GFunctions.USECASE_LABEL_COL].NNString();
            this.ESNODO_ = r[GFunctions.USECASE_ESNODO_COL].NNBoolean();
            this.NODO_ = r[GFunctions.USECASE_NODO_COL].NNString();
            this.FORMUL_ = r[GFunctions.USECASE_FORMUL_COL].NNString();
            this.PARAME_ = r[GFunctions.USECASE_PARAME_COL].NNString();
            this.IMAGE1_ = r[GFunctions.USECASE_IMAGE1_COL].NNString();
            this.IMAGE2_ = r[GFunctions.USECASE_IMAGE2_COL].NNString();
            this.OCULTA_ = r[GFunctions.USECASE_OCULTA_COL].NNBoolean();
            this.WEBMNU_ = r[GFunctions.USECASE_WEBMNU_COL].NNString();
            this.WEBURL_ = r[GFunctions.USECASE_WEBURL_COL].NNString();
            this.CONFIG_ = r[GFunctions.USECASE_CONFIG_COL].NNString();
        }
        catch (Exception)
        {
        }
    }

    public USECASE(Entorno ENr)
        : base(ENr)
    {
        this.Nueva();
        return;
    }

    private void Nueva()
    {
        // c is reassigned for each new column, so the AllowDBNull lines below mark the code,
        // description, RAMA and NODO columns as non-null.
        this.TableName = GFunctions.STRUC_USECASE;
        DataColumn c = this.Columns.Add(GFunctions.USECASE_CODIGO_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USECASE_CODIGO_CAP;
        c.MaxLength = 10;
        CODIGO_ = GFunctions.GLOType_String;
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.USECASE_DESCRI_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USECASE_DESCRI_CAP;
        c.MaxLength = 40;
        DESCRI_ = GFunctions.GLOType_String;
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.USECASE_BLOQUE_COL, System.Type.GetType("System.Boolean"));
        c.Caption = GFunctions.USECASE_BLOQUE_CAP;
        c = Columns.Add(GFunctions.USECASE_RAMA_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USECASE_RAMA_CAP;
        c.MaxLength = 20;
        RAMA_ = GFunctions.GLOType_String;
        // RAMA is non-null and is also tagged at the end of Nueva with the code column's name;
        // NODO below is treated the same way.
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.USECASE_LABEL_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USECASE_LABEL_CAP;
        c.MaxLength = 40;
        LABEL_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.USECASE_ESNODO_COL, System.Type.GetType("System.Boolean"));
        c.Caption = GFunctions.USECASE_ESNODO_CAP;
        c = Columns.Add(GFunctions.USECASE_NODO_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USECASE_NODO_CAP;
        c.MaxLength = 10;
        NODO_ = GFunctions.GLOType_String;
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.USECASE_FORMUL_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USECASE_FORMUL_CAP;
        c.MaxLength = 40;
        FORMUL_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.USECASE_PARAME_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USECASE_PARAME_CAP;
        c.MaxLength = 2048;
        PARAME_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.USECASE_IMAGE1_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USECASE_IMAGE1_CAP;
        c.MaxLength = 40;
        IMAGE1_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.USECASE_IMAGE2_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USECASE_IMAGE2_CAP;
        c.MaxLength = 40;
        IMAGE2_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.USECASE_OCULTA_COL, System.Type.GetType("System.Boolean"));
        c.Caption = GFunctions.USECASE_OCULTA_CAP;
        c = Columns.Add(GFunctions.USECASE_WEBMNU_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USECASE_WEBMNU_CAP;
        c.MaxLength = 40;
        WEBMNU_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.USECASE_WEBURL_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USECASE_WEBURL_CAP;
        c.MaxLength = 100;
        WEBURL_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.USECASE_CONFIG_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USECASE_CONFIG_CAP;
        c.MaxLength = 10240;
        CONFIG_ = GFunctions.GLOType_String;
        // The string code column alone forms the primary key, which ADO.NET also makes unique and
        // non-null.
        DataColumn[] lst = new DataColumn[1];
        lst[0] = this.Columns[GFunctions.USECASE_CODIGO_COL];
        this.PrimaryKey = lst;
        // Both tags name this table's own code column: the NODO column under the Future key and
        // the RAMA column under the Master key. This class writes them but does not read them.
        this.Columns[GFunctions.USECASE_NODO_COL].ExtendedProperties.Add(GFunctions.GLOType_Future, GFunctions.USECASE_CODIGO_COL);
        this.Columns[GFunctions.USECASE_RAMA_COL].ExtendedProperties.Add(GFunctions.GLOType_Master, GFunctions.USECASE_CODIGO_COL);
    }
}
