/*
 * Maps one DET_CONTRATOS record between typed properties and a single row. When the object is
 * built, Nueva defines nine columns, the NUMINT primary key and the column tags. SetTable clears
 * the rows and adds one row from the properties, and SetProperty reads a given row, or the first
 * one if null, back into the properties. Only NUMINT is declared non-null; every other column
 * accepts DBNull.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;

public class DET_CONTRATOS : SylaVel.Tabla {
    public Int32 NUMINT_ { get; set; }
    public Int32 NUMCON_ { get; set; }
    public Int16 DESDE_ { get; set; }
    public Int16 HASTA_ { get; set; }
    public decimal CANTID_ { get; set; }
    public string CODART_ { get; set; }
    public string DESCRI_ { get; set; }
    public decimal MONTO_ { get; set; }
    public string FORMUL_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        var newRow = NewRow();
        newRow[NUMINT_NAME] = NUMINT_;
        newRow[NUMCON_NAME] = NUMCON_;
        newRow[DESDE_NAME] = DESDE_;
        newRow[HASTA_NAME] = HASTA_;
        newRow[CANTID_NAME] = CANTID_;
        // CODART goes through Left with 20, DESCRI with 250 and FORMUL with 100, the same widths
        // as their MaxLength in Nueva.
        newRow[CODART_NAME] = Left(CODART_, 20);
        newRow[DESCRI_NAME] = Left(DESCRI_, 250);
        newRow[MONTO_NAME] = MONTO_;
        newRow[FORMUL_NAME] = Left(FORMUL_, 100);
        Rows.Add(newRow);
    }

    public override void SetProperty(System.Data.DataRow r)
    {
        try
        {
            // A null row means the first held row. When none exists, the exception is caught and
            // the properties keep their earlier values.
            if (r == null)
                r = Rows[0];
            NUMINT_ = NNInt32(r[NUMINT_NAME]);
            NUMCON_ = NNInt32(r[NUMCON_NAME]);
            DESDE_ = NNInt16(r[DESDE_NAME]);
            HASTA_ = NNInt16(r[HASTA_NAME]);
            CANTID_ = NNDecimal(r[CANTID_NAME]);
            CODART_ = NNString(r[CODART_NAME]);
            DESCRI_ = NNString(r[DESCRI_NAME]);
            MONTO_ = NNDecimal(r[MONTO_NAME]);
            FORMUL_ = NNString(r[FORMUL_NAME]);
        }
        catch (Exception) { }
    }

    public DET_CONTRATOS(SylaVel.Entorno ENr) : base(ENr)
    {
        // Nueva adds columns by fixed name, so it runs once per instance, here after the base
        // constructor.
        Nueva();
    }

    private void Nueva()
    {
        TableName = "DET_CONTRATOS";

        DataColumn oColumn = Columns.Add(NUMINT_NAME, System.Type.GetType(INT32));
        oColumn.Caption = NUMINT_CAPTION;
        oColumn.AllowDBNull = false;

        oColumn = Columns.Add(NUMCON_NAME, System.Type.GetType(INT32));
        oColumn.Caption = "NUMCON";

        oColumn = Columns.Add(DESDE_NAME, System.Type.GetType(INT16));
        oColumn.Caption = "Desde";

        oColumn = Columns.Add(HASTA_NAME, System.Type.GetType(INT16));
        oColumn.Caption = "Hasta";

        oColumn = Columns.Add(CANTID_NAME, System.Type.GetType(DECIMAL));
        oColumn.Caption = "Cantid";

        oColumn = Columns.Add(CODART_NAME, System.Type.GetType(STRING));
        // The CODART column is captioned "Codigo" and is the one tagged with CONTROLTYPE below.
        oColumn.Caption = "Codigo";
        oColumn.MaxLength = 20;
        CODART_ = "";

        oColumn = Columns.Add(DESCRI_NAME, System.Type.GetType(STRING));
        oColumn.Caption = "Descri";
        oColumn.MaxLength = 250;
        DESCRI_ = "";

        oColumn = Columns.Add(MONTO_NAME, System.Type.GetType(DECIMAL));
        oColumn.Caption = "Monto";

        oColumn = Columns.Add(FORMUL_NAME, System.Type.GetType(STRING));
        oColumn.Caption = "Formul";
        oColumn.MaxLength = 100;
        FORMUL_ = "";

        DataColumn[] PrimaryKeyColumn1 = new DataColumn[1];
        PrimaryKeyColumn1[0] = Columns[NUMINT_NAME];
        PrimaryKey = PrimaryKeyColumn1;

        // Both tags are only stored in ExtendedProperties; nothing in this class reads them.
        Columns[CODART_NAME].ExtendedProperties.Add(CONTROLTYPE, CODIGO_NAME);
        Columns[NUMCON_NAME].ExtendedProperties.Add(CONVERTKEY, NUMERO_NAME);
    }

}
