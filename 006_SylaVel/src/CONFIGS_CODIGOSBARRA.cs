/*
 * Holds one CONFIGS_CODIGOSBARRA record as typed properties and mirrors it as a single row of the
 * inherited SylaVel.Tabla. The constructor passes the environment to the base class and then
 * builds the schema in Nueva. SetTable and SetProperty look up each column by name, so they only
 * work after that. SetTable clears the rows and writes every property into one new row, and
 * SetProperty copies a row's columns back into the properties. Each property has a column of the
 * same name, so adding a field means touching Nueva, SetTable and SetProperty together.
 */
using System;

public class CONFIGS_CODIGOSBARRA : SylaVel.Tabla
{
    public int NUMERO_
    {
        get; set;
    }

    public string NOMBRE_
    {
        get; set;
    }

    public string DESCRI_
    {
        get; set;
    }

    public int LARTOT_
    {
        get; set;
    }

    public short PESABLE_
    {
        get; set;
    }

    public short REPITE_
    {
        get; set;
    }

    public int UBICOD_
    {
        get; set;
    }

    public int LARCOD_
    {
        get; set;
    }

    public int UBIPES_
    {
        get; set;
    }

    public int LARPES_
    {
        get; set;
    }

    public int EMPCON_
    {
        get; set;
    }

    public int DECIMALS_
    {
        get; set;
    }

    public short EMPRESA_
    {
        get; set;
    }

    public short ESPACK_
    {
        get; set;
    }
    public override void SetTable()
    {
        // Clearing first keeps the table at one row. Because NUMERO_ is the primary key, adding a
        // second row with the same NUMERO_ would otherwise throw a ConstraintException.
        Rows.Clear();
        System.Data.DataRow dr = NewRow();
        dr["NUMERO_"] = NUMERO_;
        // Strings go through Left with the same limit set as the column's MaxLength in Nueva (20
        // here, 100 for DESCRI_). A string longer than MaxLength makes the row assignment throw,
        // so the two numbers must change together.
        dr["NOMBRE_"] = Comunes.FuncionesComunes.Left(NOMBRE_, 20);
        dr["DESCRI_"] = Comunes.FuncionesComunes.Left(DESCRI_, 100);
        dr["LARTOT_"] = LARTOT_;
        dr["PESABLE_"] = PESABLE_;
        dr["REPITE_"] = REPITE_;
        dr["UBICOD_"] = UBICOD_;
        dr["LARCOD_"] = LARCOD_;
        dr["UBIPES_"] = UBIPES_;
        dr["LARPES_"] = LARPES_;
        dr["EMPCON_"] = EMPCON_;
        dr["DECIMALS_"] = DECIMALS_;
        dr["EMPRESA_"] = EMPRESA_;
        dr["ESPACK_"] = ESPACK_;
        Rows.Add(dr);
    }
    /// <summary>
    /// With r null the method reads Rows[0], the row SetTable builds. Each column is converted by
    /// the NN helper that matches the property's type. Any exception, such as Rows[0] on an empty
    /// table, is caught and dropped. The properties from the failing column onward then keep their
    /// earlier values.
    /// </summary>
    public override void SetProperty(System.Data.DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];

            NUMERO_ = Comunes.FuncionesComunes.NNInt32(r["NUMERO_"]);
            NOMBRE_ = Comunes.FuncionesComunes.NNString(r["NOMBRE_"]);
            DESCRI_ = Comunes.FuncionesComunes.NNString(r["DESCRI_"]);
            LARTOT_ = Comunes.FuncionesComunes.NNInt32(r["LARTOT_"]);
            PESABLE_ = Comunes.FuncionesComunes.NNInt16(r["PESABLE_"]);
            REPITE_ = Comunes.FuncionesComunes.NNInt16(r["REPITE_"]);
            UBICOD_ = Comunes.FuncionesComunes.NNInt32(r["UBICOD_"]);
            LARCOD_ = Comunes.FuncionesComunes.NNInt32(r["LARCOD_"]);
            UBIPES_ = Comunes.FuncionesComunes.NNInt32(r["UBIPES_"]);
            LARPES_ = Comunes.FuncionesComunes.NNInt32(r["LARPES_"]);
            EMPCON_ = Comunes.FuncionesComunes.NNInt32(r["EMPCON_"]);
            DECIMALS_ = Comunes.FuncionesComunes.NNInt32(r["DECIMALS_"]);
            EMPRESA_ = Comunes.FuncionesComunes.NNInt16(r["EMPRESA_"]);
            ESPACK_ = Comunes.FuncionesComunes.NNInt16(r["ESPACK_"]);

        }
        catch (Exception ex)
        {
        }
    }
    public CONFIGS_CODIGOSBARRA(
        SylaVel.Entorno ENr)
        : base(ENr)
    {
        Nueva();
    }

    /// <summary>
    /// Builds the schema once per instance: the table name, one typed column per property with its
    /// caption equal to its name, and MaxLength on the two string columns. Every column except
    /// ESPACK_ gets AllowDBNull = false, so those columns reject DBNull when a row is added.
    /// </summary>
    private void Nueva()
    {
        this.TableName = "CONFIGS_CODIGOSBARRA";

        System.Data.DataColumn d = Columns.Add("NUMERO_", System.Type.GetType("System.Int32"));
        d.Caption = "NUMERO_";
        d.AllowDBNull = false;

        d = Columns.Add("NOMBRE_", System.Type.GetType("System.String"));
        d.Caption = "NOMBRE_";
        d.MaxLength = 20;
        // Starting the string properties at "" means a fresh instance hands SetTable an empty
        // string rather than a null reference.
        NOMBRE_ = "";
        d.AllowDBNull = false;

        d = Columns.Add("DESCRI_", System.Type.GetType("System.String"));
        d.Caption = "DESCRI_";
        d.MaxLength = 100;
        DESCRI_ = "";
        d.AllowDBNull = false;

        d = Columns.Add("LARTOT_", System.Type.GetType("System.Int32"));
        d.Caption = "LARTOT_";
        d.AllowDBNull = false;

        d = Columns.Add("PESABLE_", System.Type.GetType("System.Int16"));
        d.Caption = "PESABLE_";
        d.AllowDBNull = false;

        d = Columns.Add("REPITE_", System.Type.GetType("System.Int16"));
        d.Caption = "REPITE_";
        d.AllowDBNull = false;

        d = Columns.Add("UBICOD_", System.Type.GetType("System.Int32"));
        d.Caption = "UBICOD_";
        d.AllowDBNull = false;

        d = Columns.Add("LARCOD_", System.Type.GetType("System.Int32"));
        d.Caption = "LARCOD_";
        d.AllowDBNull = false;

        d = Columns.Add("UBIPES_", System.Type.GetType("System.Int32"));
        d.Caption = "UBIPES_";
        d.AllowDBNull = false;

        d = Columns.Add("LARPES_", System.Type.GetType("System.Int32"));
        d.Caption = "LARPES_";
        d.AllowDBNull = false;

        d = Columns.Add("EMPCON_", System.Type.GetType("System.Int32"));
        d.Caption = "EMPCON_";
        d.AllowDBNull = false;

        d = Columns.Add("DECIMALS_", System.Type.GetType("System.Int32"));
        d.Caption = "DECIMALS_";
        d.AllowDBNull = false;

        d = Columns.Add("EMPRESA_", System.Type.GetType("System.Int16"));
        d.Caption = "EMPRESA_";
        d.AllowDBNull = false;

        d = Columns.Add("ESPACK_", System.Type.GetType("System.Int16"));
        d.Caption = "ESPACK_";

        // NUMERO_ becomes the primary key, which demands unique values among the rows and allows
        // lookups with Rows.Find.
        System.Data.DataColumn[] PK = {
			Columns ["NUMERO_"]
		};
        this.PrimaryKey = PK;

        // Attaches COLUMN_DESC = NUMERO_ to EMPRESA_ as column metadata that this class itself
        // does not read. ExtendedProperties.Add throws on a duplicate key, which cannot happen
        // here because Nueva runs only from the constructor.
        Columns["EMPRESA_"].ExtendedProperties.Add("COLUMN_DESC", "NUMERO_");


    }

}
