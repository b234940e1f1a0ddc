/*
 * Carries one MARCA record between properties and a single-row table named "MARCA_", keyed by the
 * integer NUMERO_. The constructor calls Nueva to build the six columns and the key. SetTable
 * rebuilds the one row from the properties, and SetProperty copies a given row, or the table's own
 * row, back into them.
 */
using System;
using System.Data;
using SylaVel;

public class MARCA : Tabla
{
    #region Miembros públicos de la clase MARCA
    public Int32 NUMERO_ { get; set; }
    public string NOMBRE_ { get; set; }
    public string OBSERV_ { get; set; }
    public bool VTAWEB_ { get; set; }
    public Int32 NIVEL_DESTACADO_ { get; set; }
    public Int32 IMAGEN_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow d = NewRow();
        d[nameof(NUMERO_)] = NUMERO_;
        d[nameof(NOMBRE_)] = Comunes.FuncionesComunes.Left(NOMBRE_, 40);
        d[nameof(OBSERV_)] = Comunes.FuncionesComunes.Left(OBSERV_, 250);
        // Value-typed fields are written as they stand, so an unset VTAWEB_ goes in as false and
        // NIVEL_DESTACADO_ and IMAGEN_ go in as 0, never as DBNull.
        d[nameof(VTAWEB_)] = VTAWEB_;
        d[nameof(NIVEL_DESTACADO_)] = NIVEL_DESTACADO_;
        d[nameof(IMAGEN_)] = IMAGEN_;
        Rows.Add(d);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            this.NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[nameof(NUMERO_)]);
            this.NOMBRE_ = Comunes.FuncionesComunes.NNString(r[nameof(NOMBRE_)]);
            this.OBSERV_ = Comunes.FuncionesComunes.NNString(r[nameof(OBSERV_)]);
            this.VTAWEB_ = Comunes.FuncionesComunes.NNBoolean(r[nameof(VTAWEB_)]);
            this.NIVEL_DESTACADO_ = Comunes.FuncionesComunes.NNInt32(r[nameof(NIVEL_DESTACADO_)]);
            this.IMAGEN_ = Comunes.FuncionesComunes.NNInt32(r[nameof(IMAGEN_)]);
        }
        catch (Exception)
        {
        }
    }
    #endregion Miembros públicos de la clase MARCA


    #region Constructors
    public MARCA(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    #endregion Constructors

    #region Métodos Privados de la Clase MARCA

    void Nueva()
    {
        // The table name is a literal rather than nameof, so it does not follow a rename of the
        // class.
        TableName ="MARCA_";

        DataColumn c = Columns.Add(nameof(NUMERO_), Type.GetType("System.Int32"));
        c.Caption = "Numero";
        c.AllowDBNull = false;

        c = Columns.Add(nameof(NOMBRE_), Type.GetType("System.String"));
        c.Caption = "Nombre";
        c.MaxLength = 40;
        // Starting the string properties at "" means that SetTable, called straight after
        // construction, passes empty strings rather than null.
        NOMBRE_ = "";

        c = Columns.Add(nameof(OBSERV_), Type.GetType("System.String"));
        c.Caption = "Observ";
        // OBSERV_ allows 250 characters, the same length that SetTable passes to Left.
        c.MaxLength = 250;
        OBSERV_ = "";

        c = Columns.Add(nameof(VTAWEB_), Type.GetType("System.Boolean"));
        c.Caption = "Venta Web";

        c = Columns.Add(nameof(NIVEL_DESTACADO_), Type.GetType("System.Int32"));
        c.Caption = "Destacada";

        c = Columns.Add(nameof(IMAGEN_), Type.GetType("System.Int32"));
        c.Caption = "Imagen";

        DataColumn[] key = new DataColumn[1];
        key[0] = Columns[nameof(NUMERO_)];
        this.PrimaryKey = key;
    }
    #endregion Métodos Privados de la Clase MARCA

}
