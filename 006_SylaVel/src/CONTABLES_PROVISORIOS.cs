/*
 * Holds one CONTABLES_PROVISORIOS record as twenty typed properties, including three DateTime and
 * two decimal values, and mirrors it as a single row of the inherited SylaVel.Tabla. The
 * constructor passes the environment to the base class and builds the schema in Nueva before
 * anything else. That order matters because SetTable writes each property into a fresh row by
 * column name, and SetProperty reads a row back the same way. Nueva finishes by attaching
 * metadata: TIPOPK on NUMERO_ and COLUMN_DESC on nine columns.
 */
using System;

public class CONTABLES_PROVISORIOS : SylaVel.Tabla
{
    public int NUMERO_
    {
        get; set;
    }

    public string COMPRO_
    {
        get; set;
    }

    public int CTACTE_
    {
        get; set;
    }

    public short VENDED_
    {
        get; set;
    }

    public DateTime FECCAR_
    {
        get; set;
    }

    public short USUCAR_
    {
        get; set;
    }

    public int TURCAJ_
    {
        get; set;
    }

    public short MONEDA_
    {
        get; set;
    }

    public decimal TASA_
    {
        get; set;
    }

    public decimal IMPTOT_
    {
        get; set;
    }

    public short ESPRES_
    {
        get; set;
    }

    public string OBSERV_
    {
        get; set;
    }

    public string DATOS_
    {
        get; set;
    }

    public string ESTADO_
    {
        get; set;
    }

    public int ASIENT_
    {
        get; set;
    }

    public short USUUSO_
    {
        get; set;
    }

    public DateTime FECUSO_
    {
        get; set;
    }

    public short USUANU_
    {
        get; set;
    }

    public DateTime FECANU_
    {
        get; set;
    }

    public string MOTANU_
    {
        get; set;
    }
    public override void SetTable()
    {
        // Clears first so the table holds only this row. A second row with the same NUMERO_
        // primary key would make Rows.Add throw.
        Rows.Clear();
        System.Data.DataRow dr = NewRow();
        dr["NUMERO_"] = NUMERO_;
        // COMPRO_ is passed to Left with 3 and ESTADO_ with 1, matching the MaxLength of those
        // columns in Nueva. Changing one limit without the other makes longer values throw when
        // they are assigned to the row.
        dr["COMPRO_"] = Comunes.FuncionesComunes.Left(COMPRO_, 3);
        dr["CTACTE_"] = CTACTE_;
        dr["VENDED_"] = VENDED_;
        // Value-type properties such as this DateTime are written as they stand. One never
        // assigned carries its type's default value rather than DBNull.
        dr["FECCAR_"] = FECCAR_;
        dr["USUCAR_"] = USUCAR_;
        dr["TURCAJ_"] = TURCAJ_;
        dr["MONEDA_"] = MONEDA_;
        dr["TASA_"] = TASA_;
        dr["IMPTOT_"] = IMPTOT_;
        dr["ESPRES_"] = ESPRES_;
        // OBSERV_ and DATOS_ use Int32.MaxValue both here and as their MaxLength, so in practice
        // no length limit applies to them.
        dr["OBSERV_"] = Comunes.FuncionesComunes.Left(OBSERV_, Int32.MaxValue);
        dr["DATOS_"] = Comunes.FuncionesComunes.Left(DATOS_, Int32.MaxValue);
        dr["ESTADO_"] = Comunes.FuncionesComunes.Left(ESTADO_, 1);
        dr["ASIENT_"] = ASIENT_;
        dr["USUUSO_"] = USUUSO_;
        dr["FECUSO_"] = FECUSO_;
        dr["USUANU_"] = USUANU_;
        dr["FECANU_"] = FECANU_;
        dr["MOTANU_"] = Comunes.FuncionesComunes.Left(MOTANU_, 250);
        Rows.Add(dr);
    }
    /// <summary>
    /// Passing null reads Rows[0], the row SetTable builds. Dates go through NNDateTime, amounts
    /// through NNDecimal and the other columns through the NN helper for their type. Any exception,
    /// for example Rows[0] on an empty table, is swallowed, and properties from the failing column
    /// onward keep their old values.
    /// </summary>
    public override void SetProperty(System.Data.DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];

            NUMERO_ = Comunes.FuncionesComunes.NNInt32(r["NUMERO_"]);
            COMPRO_ = Comunes.FuncionesComunes.NNString(r["COMPRO_"]);
            CTACTE_ = Comunes.FuncionesComunes.NNInt32(r["CTACTE_"]);
            VENDED_ = Comunes.FuncionesComunes.NNInt16(r["VENDED_"]);
            FECCAR_ = Comunes.FuncionesComunes.NNDateTime(r["FECCAR_"]);
            USUCAR_ = Comunes.FuncionesComunes.NNInt16(r["USUCAR_"]);
            TURCAJ_ = Comunes.FuncionesComunes.NNInt32(r["TURCAJ_"]);
            MONEDA_ = Comunes.FuncionesComunes.NNInt16(r["MONEDA_"]);
            TASA_ = Comunes.FuncionesComunes.NNDecimal(r["TASA_"]);
            IMPTOT_ = Comunes.FuncionesComunes.NNDecimal(r["IMPTOT_"]);
            ESPRES_ = Comunes.FuncionesComunes.NNInt16(r["ESPRES_"]);
            OBSERV_ = Comunes.FuncionesComunes.NNString(r["OBSERV_"]);
            DATOS_ = Comunes.FuncionesComunes.NNString(r["DATOS_"]);
            ESTADO_ = Comunes.FuncionesComunes.NNString(r["ESTADO_"]);
            ASIENT_ = Comunes.FuncionesComunes.NNInt32(r["ASIENT_"]);
            USUUSO_ = Comunes.FuncionesComunes.NNInt16(r["USUUSO_"]);
            FECUSO_ = Comunes.FuncionesComunes.NNDateTime(r["FECUSO_"]);
            USUANU_ = Comunes.FuncionesComunes.NNInt16(r["USUANU_"]);
            FECANU_ = Comunes.FuncionesComunes.NNDateTime(r["FECANU_"]);
            MOTANU_ = Comunes.FuncionesComunes.NNString(r["MOTANU_"]);

        }
        catch (Exception ex)
        {
        }
    }
    public CONTABLES_PROVISORIOS(
        SylaVel.Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }
    
    /// <summary>
    /// Columns given no AllowDBNull setting here keep the DataColumn default of accepting DBNull.
    /// These are USUCAR_, TURCAJ_, MONEDA_, TASA_, OBSERV_, ASIENT_, USUUSO_, FECUSO_, USUANU_,
    /// FECANU_ and MOTANU_. The other nine columns reject DBNull.
    /// </summary>
    private void Nueva()
    {
        this.TableName = "CONTABLES_PROVISORIOS";

        System.Data.DataColumn d = Columns.Add("NUMERO_", System.Type.GetType("System.Int32"));
        d.Caption = "NUMERO_";
        d.AllowDBNull = false;
        // Tags NUMERO_ with TIPOPK = ENTEROAUTO. SetTable still writes whatever value the NUMERO_
        // property holds.
        this.Columns["NUMERO_"].ExtendedProperties.Add("TIPOPK", "ENTEROAUTO");

        d = Columns.Add("COMPRO_", System.Type.GetType("System.String"));
        d.Caption = "COMPRO_";
        d.MaxLength = 3;
        // Each string property is set to "" as its column is added. A fresh instance therefore
        // gives SetTable empty strings, not null references, for COMPRO_, OBSERV_, DATOS_, ESTADO_
        // and MOTANU_.
        COMPRO_ = "";
        d.AllowDBNull = false;

        d = Columns.Add("CTACTE_", System.Type.GetType("System.Int32"));
        d.Caption = "CTACTE_";
        d.AllowDBNull = false;

        d = Columns.Add("VENDED_", System.Type.GetType("System.Int16"));
        d.Caption = "VENDED_";
        d.AllowDBNull = false;

        d = Columns.Add("FECCAR_", System.Type.GetType("System.DateTime"));
        d.Caption = "FECCAR_";
        d.AllowDBNull = false;

        d = Columns.Add("USUCAR_", System.Type.GetType("System.Int16"));
        d.Caption = "USUCAR_";

        d = Columns.Add("TURCAJ_", System.Type.GetType("System.Int32"));
        d.Caption = "TURCAJ_";

        d = Columns.Add("MONEDA_", System.Type.GetType("System.Int16"));
        d.Caption = "MONEDA_";

        d = Columns.Add("TASA_", System.Type.GetType("System.Decimal"));
        d.Caption = "TASA_";

        d = Columns.Add("IMPTOT_", System.Type.GetType("System.Decimal"));
        d.Caption = "IMPTOT_";
        d.AllowDBNull = false;

        d = Columns.Add("ESPRES_", System.Type.GetType("System.Int16"));
        d.Caption = "ESPRES_";
        d.AllowDBNull = false;

        d = Columns.Add("OBSERV_", System.Type.GetType("System.String"));
        d.Caption = "OBSERV_";
        d.MaxLength = Int32.MaxValue;
        OBSERV_ = "";

        d = Columns.Add("DATOS_", System.Type.GetType("System.String"));
        d.Caption = "DATOS_";
        d.MaxLength = Int32.MaxValue;
        DATOS_ = "";
        d.AllowDBNull = false;

        d = Columns.Add("ESTADO_", System.Type.GetType("System.String"));
        d.Caption = "ESTADO_";
        d.MaxLength = 1;
        ESTADO_ = "";
        d.AllowDBNull = false;

        d = Columns.Add("ASIENT_", System.Type.GetType("System.Int32"));
        d.Caption = "ASIENT_";

        d = Columns.Add("USUUSO_", System.Type.GetType("System.Int16"));
        d.Caption = "USUUSO_";

        d = Columns.Add("FECUSO_", System.Type.GetType("System.DateTime"));
        d.Caption = "FECUSO_";

        d = Columns.Add("USUANU_", System.Type.GetType("System.Int16"));
        d.Caption = "USUANU_";

        d = Columns.Add("FECANU_", System.Type.GetType("System.DateTime"));
        d.Caption = "FECANU_";

        d = Columns.Add("MOTANU_", System.Type.GetType("System.String"));
        d.Caption = "MOTANU_";
        d.MaxLength = 250;
        MOTANU_ = "";

        // NUMERO_ alone is the primary key, so it must be unique among the rows.
        System.Data.DataColumn[] PK = {
			Columns ["NUMERO_"]
		};
        this.PrimaryKey = PK;

        // COLUMN_DESC metadata: CTACTE_ gets ID, COMPRO_ gets COMPRO_, and the other seven columns
        // get NUMERO_. ExtendedProperties.Add would throw on a repeated key for the same column,
        // which Nueva avoids by running once from the constructor.
        Columns["ASIENT_"].ExtendedProperties.Add("COLUMN_DESC", "NUMERO_");
        Columns["COMPRO_"].ExtendedProperties.Add("COLUMN_DESC", "COMPRO_");
        Columns["CTACTE_"].ExtendedProperties.Add("COLUMN_DESC", "ID");
        Columns["MONEDA_"].ExtendedProperties.Add("COLUMN_DESC", "NUMERO_");
        Columns["TURCAJ_"].ExtendedProperties.Add("COLUMN_DESC", "NUMERO_");
        Columns["USUANU_"].ExtendedProperties.Add("COLUMN_DESC", "NUMERO_");
        Columns["USUCAR_"].ExtendedProperties.Add("COLUMN_DESC", "NUMERO_");
        Columns["USUUSO_"].ExtendedProperties.Add("COLUMN_DESC", "NUMERO_");
        Columns["VENDED_"].ExtendedProperties.Add("COLUMN_DESC", "NUMERO_");


    }

}
