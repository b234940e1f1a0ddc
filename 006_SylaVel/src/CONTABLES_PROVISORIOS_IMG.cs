/*
 * Holds one CONTABLES_PROVISORIOS_IMG record and mirrors it as a single row of the inherited
 * SylaVel.Tabla. The record is a byte array with a MIME type string, plus the NUMERO_, PROVIS_ and
 * ORDEN_ numbers. The constructor builds the schema in Nueva. SetTable then writes the properties
 * into one fresh row, and SetProperty copies a row, or Rows[0] when given null, back into them.
 */
using System;

public class CONTABLES_PROVISORIOS_IMG : SylaVel.Tabla
{
    public int NUMERO_
    {
        get; set;
    }

    public int PROVIS_
    {
        get; set;
    }

    public short ORDEN_
    {
        get; set;
    }

    public string MIMETYPE_
    {
        get; set;
    }

    public byte[] IMAGEN_
    {
        get; set;
    }
    public override void SetTable()
    {
        Rows.Clear();
        System.Data.DataRow dr = NewRow();
        dr["NUMERO_"] = NUMERO_;
        dr["PROVIS_"] = PROVIS_;
        dr["ORDEN_"] = ORDEN_;
        dr["MIMETYPE_"] = Comunes.FuncionesComunes.Left(MIMETYPE_, 50);
        // IMAGEN_ is a Byte[] column that rejects DBNull, so it needs a value when Rows.Add runs.
        dr["IMAGEN_"] = IMAGEN_;
        Rows.Add(dr);
    }
    public override void SetProperty(System.Data.DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];

            NUMERO_ = Comunes.FuncionesComunes.NNInt32(r["NUMERO_"]);
            PROVIS_ = Comunes.FuncionesComunes.NNInt32(r["PROVIS_"]);
            ORDEN_ = Comunes.FuncionesComunes.NNInt16(r["ORDEN_"]);
            MIMETYPE_ = Comunes.FuncionesComunes.NNString(r["MIMETYPE_"]);
            // Any exception in this block is swallowed, so on failure the properties not yet read
            // keep their previous values.
            IMAGEN_ = Comunes.FuncionesComunes.NNByte(r["IMAGEN_"]);

        }
        catch (Exception ex)
        {
        }
    }
    public CONTABLES_PROVISORIOS_IMG(
        SylaVel.Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }
 
    private void Nueva()
    {
        this.TableName = "CONTABLES_PROVISORIOS_IMG";

        System.Data.DataColumn d = Columns.Add("NUMERO_", System.Type.GetType("System.Int32"));
        d.Caption = "NUMERO_";
        d.AllowDBNull = false;
        // NUMERO_ is tagged TIPOPK = ENTEROAUTO and then made the primary key below. PROVIS_ gets
        // COLUMN_DESC = NUMERO_ as metadata.
        this.Columns["NUMERO_"].ExtendedProperties.Add("TIPOPK", "ENTEROAUTO");

        d = Columns.Add("PROVIS_", System.Type.GetType("System.Int32"));
        d.Caption = "PROVIS_";
        d.AllowDBNull = false;

        d = Columns.Add("ORDEN_", System.Type.GetType("System.Int16"));
        d.Caption = "ORDEN_";

        d = Columns.Add("MIMETYPE_", System.Type.GetType("System.String"));
        d.Caption = "MIMETYPE_";
        d.MaxLength = 50;
        MIMETYPE_ = "";

        d = Columns.Add("IMAGEN_", System.Type.GetType("System.Byte[]"));
        d.Caption = "IMAGEN_";
        d.AllowDBNull = false;

        System.Data.DataColumn[] PK = {
			Columns ["NUMERO_"]
		};
        this.PrimaryKey = PK;

        Columns["PROVIS_"].ExtendedProperties.Add("COLUMN_DESC", "NUMERO_");


    }

}
