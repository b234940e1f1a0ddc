/*
 * Maps one quantity record, linking a NUMBUL value and a NUMDET value, between properties and a
 * single DataTable row. The constructor builds the schema with Nueva. SetTable replaces the held
 * rows with one row built from the properties. SetProperty copies a row, or the first one held
 * when passed null, back into the properties.
 */
using Comunes;
using System;
using System.Data;
using SylaVel;

public class DETBULTOS : Tabla
{
    public int NUMBUL_ { get; set; }
    public int NUMDET_ { get; set; }
    public decimal CANTID_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();

        var Fila = this.NewRow();

        Fila[GENERALES.NUMBUL] = NUMBUL_;
        Fila[GENERALES.NUMDET] = NUMDET_;
        Fila[GENERALES.CANTID] = CANTID_;

        this.Rows.Add(Fila);
    }

    public override void SetProperty(DataRow row)
    {
        try
        {
            // On an empty table Rows[0] throws, and the bare catch leaves the properties
            // unchanged.
            if (row == null) row = Rows[0];

            NUMBUL_ = FuncionesComunes.NNInt32(row[GENERALES.NUMBUL]);
            NUMDET_ = FuncionesComunes.NNInt32(row[GENERALES.NUMDET]);
            CANTID_ = FuncionesComunes.NNDecimal(row[GENERALES.CANTID]);
        }
        catch { }
    }

    public DETBULTOS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    void Nueva()
    {
        TableName = GENERALES.DETBULTOS;

        DataColumn Columna = Columns.Add(GENERALES.NUMBUL, System.Type.GetType(GENERALES.ENTERO));
        Columna.Caption = GENERALES.NUMERO_BULTOS;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.NUMDET, System.Type.GetType(GENERALES.ENTERO));
        Columna.Caption = GENERALES.NUMERO_DET;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.CANTID, System.Type.GetType(GENERALES.DECIMAL));
        Columna.Caption = GENERALES.CANTIDA;
        // The key lists NUMDET before NUMBUL, the reverse of the column order, and each pair must
        // be unique.
        DataColumn[] Claves = new DataColumn[2];
        Claves[0] = Columns[GENERALES.NUMDET];
        Claves[1] = Columns[GENERALES.NUMBUL];
        this.PrimaryKey = Claves;

        // NUMBUL gets a GENERALES.BULTOS entry and NUMDET a GENERALES.Parent entry, both with
        // GENERALES.NUMINT_ as their value. Neither is used within this class.
        Columns[GENERALES.NUMBUL].ExtendedProperties.Add(GENERALES.BULTOS, GENERALES.NUMINT_);
        Columns[GENERALES.NUMDET].ExtendedProperties.Add(GENERALES.Parent, GENERALES.NUMINT_);
    }
}
