/*
 * Keeps one MONTOS_X_CUENTA entry, an amount and a note against the integer CTACTE_, both as
 * properties and as a one-row table keyed on CTACTE_. Nueva, called by the constructor, defines
 * the schema. SetTable and SetProperty copy values between the properties and that row in opposite
 * directions.
 */
using System;
using System.Data;
using SylaVel;

public class MONTOS_X_CUENTA : Tabla
{
    #region Miembros públicos de la clase MONTOS_X_CUENTA
    public Int32 CTACTE_ { get; set; }
    public decimal MONTO_ { get; set; }
    public string OBSERV_ { get; set; }


    public override void SetTable()
    {
        Rows.Clear();
        DataRow d = NewRow();
        d[nameof(CTACTE_)] = CTACTE_;
        d[nameof(MONTO_)] = MONTO_;
        d[nameof(OBSERV_)] = Comunes.FuncionesComunes.Left(OBSERV_, 100);
        Rows.Add(d);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // Passing null reads the row that SetTable last stored. A row from another table also
            // works if it has these three column names; otherwise the name lookup throws and the
            // catch hides the error.
            if (r == null)
                r = Rows[0];
            this.CTACTE_ = Comunes.FuncionesComunes.NNInt32(r[nameof(CTACTE_)]);
            this.MONTO_ = Comunes.FuncionesComunes.NNDecimal(r[nameof(MONTO_)]);
            this.OBSERV_ = Comunes.FuncionesComunes.NNString(r[nameof(OBSERV_)]);
        }
        catch (Exception)
        {
        }
    }
    #endregion Miembros públicos de la clase MONTOS_X_CUENTA


    #region Constructors
    public MONTOS_X_CUENTA(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    #endregion Constructors

    #region Métodos Privados de la Clase MONTOS_X_CUENTA

    void Nueva()
    {
        TableName = nameof(MONTOS_X_CUENTA);

        DataColumn c = Columns.Add(nameof(CTACTE_), Type.GetType("System.Int32"));
        c.Caption = "Cta.Cte";
        c.AllowDBNull = false;

        c = Columns.Add(nameof(MONTO_), Type.GetType("System.Decimal"));
        c.Caption = "Monto";

        c = Columns.Add(nameof(OBSERV_), Type.GetType("System.String"));
        c.Caption = "Observ";
        c.MaxLength = 100;
        OBSERV_ = "";

        DataColumn[] key = new DataColumn[1];
        key[0] = Columns[nameof(CTACTE_)];
        this.PrimaryKey = key;
        this.Columns[nameof(CTACTE_)].ExtendedProperties.Add("TABLA_BASE_DATOS", "CTASCTES");
    }
    #endregion Métodos Privados de la Clase MONTOS_X_CUENTA

}
