/*
 * Holds one MOTIVOS_VISITAS record as properties and as one row of a table keyed on the integer
 * NUMERO_, along with a name, a two-character LETRAS_, VISIBLE_, ORDEN_ and a 250-character
 * COMPOR_. Nueva, run from the constructor, defines the columns. SetTable rebuilds the sole row
 * from the properties, and SetProperty reads a row into them.
 */
using System;
using System.Data;
using SylaVel;

public class MOTIVOS_VISITAS : Tabla
{
    #region Miembros públicos de la clase MOTIVOS_VISITAS
    public Int32 NUMERO_ { get; set; }
    public string NOMBRE_ { get; set; }
    public string LETRAS_ { get; set; }
    public Int16 VISIBLE_ { get; set; }
    public Int32 ORDEN_ { get; set; }
    public string COMPOR_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow d = NewRow();
        d[nameof(NUMERO_)] = NUMERO_;
        d[nameof(NOMBRE_)] = Comunes.FuncionesComunes.Left(NOMBRE_, 40);
        // Left with 2 matches the column's MaxLength of 2; a three-character string such as "ABC"
        // stored directly in the column would make ADO.NET throw.
        d[nameof(LETRAS_)] = Comunes.FuncionesComunes.Left(LETRAS_, 2);
        // VISIBLE_ is an Int16 column, not a Boolean one, so it is written as whatever number the
        // property holds.
        d[nameof(VISIBLE_)] = VISIBLE_;
        d[nameof(ORDEN_)] = ORDEN_;
        d[nameof(COMPOR_)] = Comunes.FuncionesComunes.Left(COMPOR_, 250);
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
            this.LETRAS_ = Comunes.FuncionesComunes.NNString(r[nameof(LETRAS_)]);
            // A failed read stops the block at that point: if the read of VISIBLE_ fails, the
            // three properties before it are updated while ORDEN_ and COMPOR_ keep their previous
            // values.
            this.VISIBLE_ = Comunes.FuncionesComunes.NNInt16(r[nameof(VISIBLE_)]);
            this.ORDEN_ = Comunes.FuncionesComunes.NNInt32(r[nameof(ORDEN_)]);
            this.COMPOR_ = Comunes.FuncionesComunes.NNString(r[nameof(COMPOR_)]);
        }
        catch (Exception)
        {
        }
    }
    #endregion Miembros públicos de la clase MOTIVOS_VISITAS


    #region Constructors
    public MOTIVOS_VISITAS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    #endregion Constructors

    #region Métodos Privados de la Clase MOTIVOS_VISITAS

    void Nueva()
    {
        TableName = nameof(MOTIVOS_VISITAS);

        DataColumn c = Columns.Add(nameof(NUMERO_), Type.GetType("System.Int32"));
        c.Caption = "Numero";
        c.AllowDBNull = false;

        c = Columns.Add(nameof(NOMBRE_), Type.GetType("System.String"));
        c.Caption = "Nombre";
        c.MaxLength = 40;
        NOMBRE_ = "";

        c = Columns.Add(nameof(LETRAS_), Type.GetType("System.String"));
        c.Caption = "Letras";
        c.MaxLength = 2;
        LETRAS_ = "";

        c = Columns.Add(nameof(VISIBLE_), Type.GetType("System.Int16"));
        c.Caption = "Visible";

        c = Columns.Add(nameof(ORDEN_), Type.GetType("System.Int32"));
        c.Caption = "Grl.";

        c = Columns.Add(nameof(COMPOR_), Type.GetType("System.String"));
        c.Caption = "Comport.";
        c.MaxLength = 250;
        COMPOR_ = "";

        DataColumn[] key = new DataColumn[1];
        key[0] = Columns[nameof(NUMERO_)];
        this.PrimaryKey = key;
    }
    #endregion Métodos Privados de la Clase MOTIVOS_VISITAS

}
