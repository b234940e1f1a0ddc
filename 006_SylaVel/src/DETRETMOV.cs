/*
 * Maps one DETRETMOV record between typed properties and a single row. Nueva builds the schema
 * when the constructor runs. SetTable replaces all rows with one row built from the properties,
 * and SetProperty reads a given row, or the first row when given null, back into them. The primary
 * key is NUMINT alone, and strings go through Left with their column widths: 20 for CODIGO and
 * VALOR, 10240 for FORMUL.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class DETRETMOV : SylaVel.Tabla {
    public Int32 NUMINT_ { get; set; }
    public Int32 NUMRET_ { get; set; }
    public string CODIGO_ { get; set; }
    public Int16 ORDEN_ { get; set; }
    public Int16 TIPO_ { get; set; }
    public string FORMUL_ { get; set; }
    public string VALOR_ { get; set; }
    public Int16 IMPRIM_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        var newRow = NewRow();
        newRow[NUMINT_NAME] = NUMINT_;
        newRow[NUMRET_NAME] = NUMRET_;
        newRow[CODIGO_NAME] = Left(CODIGO_, 20);
        newRow[ORDEN_NAME] = ORDEN_;
        newRow[TIPO_NAME] = TIPO_;
        newRow[FORMUL_NAME] = Left(FORMUL_, 10240);
        newRow[VALOR_NAME] = Left(VALOR_, 20);
        newRow[IMPRIM_NAME] = IMPRIM_;
        Rows.Add(newRow);
    }

    public override void SetProperty(System.Data.DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            // Assignments run in column order. If one conversion throws, the exception is caught
            // and dropped, so the properties before it already hold the new values while the rest
            // keep their old ones.
            NUMINT_ = NNInt32(r[NUMINT_NAME]);
            NUMRET_ = NNInt32(r[NUMRET_NAME]);
            CODIGO_ = NNString(r[CODIGO_NAME]);
            ORDEN_ = NNInt16(r[ORDEN_NAME]);
            TIPO_ = NNInt16(r[TIPO_NAME]);
            FORMUL_ = NNString(r[FORMUL_NAME]);
            VALOR_ = NNString(r[VALOR_NAME]);
            IMPRIM_ = NNInt16(r[IMPRIM_NAME]);
        }
        catch (Exception) { }
    }

    public DETRETMOV(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = "DETRETMOV";

        DataColumn oColumn = Columns.Add(NUMINT_NAME, System.Type.GetType(INT32));
        oColumn.Caption = NUMINT_CAPTION;
        oColumn.AllowDBNull = false;
        // Only NUMINT gets the PRIMARYK tag, matching the single-column primary key set below.
        Columns[NUMINT_NAME].ExtendedProperties.Add(PRIMARYK, SECONDARY_KEY);

        oColumn = Columns.Add(NUMRET_NAME, System.Type.GetType(INT32));
        oColumn.Caption = "NUMRET";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(CODIGO_NAME, System.Type.GetType(STRING));
        oColumn.Caption = "Codigo";
        oColumn.MaxLength = 20;
        CODIGO_ = "";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(ORDEN_NAME, System.Type.GetType(INT16));
        oColumn.Caption = "Orden";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(TIPO_NAME, System.Type.GetType(INT16));
        oColumn.Caption = "Tipo";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(FORMUL_NAME, System.Type.GetType(STRING));
        oColumn.Caption = "Formul";
        oColumn.MaxLength = 10240;
        FORMUL_ = "";

        oColumn = Columns.Add(VALOR_NAME, System.Type.GetType(STRING));
        oColumn.Caption = "Valor";
        oColumn.MaxLength = 20;
        VALOR_ = "";

        oColumn = Columns.Add(IMPRIM_NAME, System.Type.GetType(INT16));
        // IMPRIM, like FORMUL and VALOR, keeps the default that allows DBNull, yet SetTable always
        // writes a value here from the Int16 property.
        oColumn.Caption = "Imprim";

        DataColumn[] PrimaryKeyColumn1 = new DataColumn[1];
        PrimaryKeyColumn1[0] = Columns[NUMINT_NAME];
        PrimaryKey = PrimaryKeyColumn1;

        // These tags are key and value pairs stored in each column's ExtendedProperties; this
        // class records them and never reads them back.
        Columns[CODIGO_NAME].ExtendedProperties.Add(CONTROLTYPE, CODIGO_NAME);
        Columns[NUMRET_NAME].ExtendedProperties.Add(CONVERTKEY, NUMINT_NAME);
        Columns[TIPO_NAME].ExtendedProperties.Add(COMPLETE, NUMERO_NAME);
    }

}
