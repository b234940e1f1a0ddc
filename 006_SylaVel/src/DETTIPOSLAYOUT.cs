/*
 * Maps one DETTIPOSLAYOUT record (NUMINT, TIPLAY and three text fields) between properties and a
 * single row. Nueva builds the columns at construction, SetTable writes the properties as the only
 * row, and SetProperty reads a row, or the first row when given null, back into the properties.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class DETTIPOSLAYOUT : SylaVel.Tabla {
    public Int32 NUMINT_ { get; set; }
    public Int16 TIPLAY_ { get; set; }
    public string CONTRO_ { get; set; }
    public string FIELD_ { get; set; }
    public string LABEL_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        var newRow = NewRow();
        newRow[NUMINT_NAME] = NUMINT_;
        newRow[TIPLAY_NAME] = TIPLAY_;
        // CONTRO and FIELD are passed through Left with 20 and LABEL with 40, the MaxLength values
        // given in Nueva.
        newRow[CONTRO_NAME] = Left(CONTRO_, 20);
        newRow[FIELD_NAME] = Left(FIELD_, 20);
        newRow[LABEL_NAME] = Left(LABEL_, 40);
        Rows.Add(newRow);
    }

    public override void SetProperty(System.Data.DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            NUMINT_ = NNInt32(r[NUMINT_NAME]);
            TIPLAY_ = NNInt16(r[TIPLAY_NAME]);
            CONTRO_ = NNString(r[CONTRO_NAME]);
            FIELD_ = NNString(r[FIELD_NAME]);
            LABEL_ = NNString(r[LABEL_NAME]);
        }
        catch (Exception) { }
    }

    public DETTIPOSLAYOUT(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = "DETTIPOSLAYOUT";

        DataColumn oColumn = Columns.Add(NUMINT_NAME, System.Type.GetType(INT32));
        oColumn.Caption = NUMINT_CAPTION;
        // Unlike the other tables here, NUMINT gets no PRIMARYK extended property, although it is
        // still made the primary key below.
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(TIPLAY_NAME, System.Type.GetType(INT16));
        oColumn.Caption = "Tiplay";
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(CONTRO_NAME, System.Type.GetType(STRING));
        oColumn.Caption = "Contro";
        oColumn.MaxLength = 20;
        CONTRO_ = "";

        oColumn = Columns.Add(FIELD_NAME, System.Type.GetType(STRING));
        oColumn.Caption = "FIELD";
        oColumn.MaxLength = 20;
        FIELD_ = "";

        oColumn = Columns.Add(LABEL_NAME, System.Type.GetType(STRING));
        oColumn.Caption = "Label";
        oColumn.MaxLength = 40;
        LABEL_ = "";

        DataColumn[] PrimaryKeyColumn1 = new DataColumn[1];
        PrimaryKeyColumn1[0] = Columns[NUMINT_NAME];
        PrimaryKey = PrimaryKeyColumn1;

        // TIPLAY carries the table's only column tag, COMPLETE with the value NUMERO_NAME.
        Columns[TIPLAY_NAME].ExtendedProperties.Add(COMPLETE, NUMERO_NAME);
    }

}
