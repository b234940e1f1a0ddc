/*
 * Maps one record of the DETRETENCIONES table between typed properties and a single row. The
 * constructor builds the columns, key and column tags through Nueva. SetTable copies the
 * properties into a fresh row, and SetProperty copies a row back into the properties. SetTable
 * replaces whatever rows were held, so the table carries only the one row it writes, and
 * SetProperty with null reads that first row. String values go through Left with the same lengths
 * set as each column's MaxLength.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class DETRETENCIONES : SylaVel.Tabla {
    public Int32 NUMINT_ { get; set; }
    public Int32 ASIENT_ { get; set; }
    public Int16 REGLON_ { get; set; }
    public string COMPRO_ { get; set; }
    public string DESCRI_ { get; set; }
    public decimal TOTAL_ { get; set; }
    public string OBSERV_ { get; set; }
    public string NUMERO_ { get; set; }
    public DateTime FECHA_ { get; set; }

    public override void SetTable()
    {
        // Clearing first means the table holds exactly the one new row after Add, so the NUMINT
        // primary key cannot clash with an earlier row here.
        Rows.Clear();
        var newRow = NewRow();
        newRow[NUMINT_NAME] = NUMINT_;
        newRow[ASIENT_NAME] = ASIENT_;
        newRow[REGLON_NAME] = REGLON_;
        // The Left lengths 3, 40, 10240 and 40 match the MaxLength values set in Nueva, so keep
        // both in step when a column width changes.
        newRow[COMPRO_NAME] = Left(COMPRO_, 3);
        newRow[DESCRI_NAME] = Left(DESCRI_, 40);
        newRow[TOTAL_NAME] = TOTAL_;
        newRow[OBSERV_NAME] = Left(OBSERV_, 10240);
        newRow[NUMERO_NAME] = Left(NUMERO_, 40);
        newRow[FECHA_NAME] = FECHA_;
        Rows.Add(newRow);
    }

    public override void SetProperty(System.Data.DataRow r)
    {
        try
        {
            // With no row passed, the first row is read, normally the one SetTable wrote. With no
            // rows at all the indexer throws, and the catch below leaves every property unchanged.
            if (r == null)
                r = Rows[0];
            NUMINT_ = NNInt32(r[NUMINT_NAME]);
            ASIENT_ = NNInt32(r[ASIENT_NAME]);
            REGLON_ = NNInt16(r[REGLON_NAME]);
            COMPRO_ = NNString(r[COMPRO_NAME]);
            DESCRI_ = NNString(r[DESCRI_NAME]);
            TOTAL_ = NNDecimal(r[TOTAL_NAME]);
            OBSERV_ = NNString(r[OBSERV_NAME]);
            NUMERO_ = NNString(r[NUMERO_NAME]);
            FECHA_ = NNDateTime(r[FECHA_NAME]);
        }
        catch (Exception) { }
    }

    public DETRETENCIONES(SylaVel.Entorno ENr) : base(ENr)
    {
        // Columns.Add and ExtendedProperties.Add reject names and keys already present, so Nueva
        // must run only once per instance, here after the base constructor.
        Nueva();
    }

    private void Nueva()
    {
        TableName = "DETRETENCIONES";

        DataColumn oColumn = Columns.Add(NUMINT_NAME, System.Type.GetType(INT32));
        oColumn.Caption = NUMINT_CAPTION;
        oColumn.AllowDBNull = false;
        Columns[NUMINT_NAME].ExtendedProperties.Add(PRIMARYK, SECONDARY_KEY);

        oColumn = Columns.Add(ASIENT_NAME, System.Type.GetType(INT32));
        oColumn.Caption = "Asiento";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(REGLON_NAME, System.Type.GetType(INT16));
        oColumn.Caption = "Reglon";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(COMPRO_NAME, System.Type.GetType(STRING));
        oColumn.Caption = "Compro";
        oColumn.MaxLength = 3;
        // Starting the string properties at "" means a SetTable before any assignment passes no
        // null to Left for these columns.
        COMPRO_ = "";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(DESCRI_NAME, System.Type.GetType(STRING));
        oColumn.Caption = "Descri";
        oColumn.MaxLength = 40;
        DESCRI_ = "";

        oColumn = Columns.Add(TOTAL_NAME, System.Type.GetType(DECIMAL));
        oColumn.Caption = "Total";

        oColumn = Columns.Add(OBSERV_NAME, System.Type.GetType(STRING));
        oColumn.Caption = "OBSERV";
        oColumn.MaxLength = 10240;
        OBSERV_ = "";

        oColumn = Columns.Add(NUMERO_NAME, System.Type.GetType(STRING));
        oColumn.Caption = "Numero";
        oColumn.MaxLength = 40;
        NUMERO_ = "";

        oColumn = Columns.Add(FECHA_NAME, System.Type.GetType(DATE));
        oColumn.Caption = "Fecha";

        DataColumn[] PrimaryKeyColumn1 = new DataColumn[1];
        PrimaryKeyColumn1[0] = Columns[NUMINT_NAME];
        PrimaryKey = PrimaryKeyColumn1;

        Columns[COMPRO_NAME].ExtendedProperties.Add(CONTROLTYPE, CODIGO_NAME);
        Columns[ASIENT_NAME].ExtendedProperties.Add(CONVERTKEY, ASIENT_NAME);
    }

}
