/*
 * Stores one MODELO record, made of a number, a MARCA_ number and a name, both as properties and
 * as one row of the "MODELO_" table. The constructor runs Nueva to lay out the columns and the
 * NUMERO_ key. SetTable writes the properties into a fresh sole row, and SetProperty reads one
 * back.
 */
using System;
using System.Data;
using SylaVel;

public class MODELO : Tabla
{
    #region Miembros públicos de la clase MODELO
    public Int32 NUMERO_ { get; set; }
    public Int32 MARCA_ { get; set; }
    public string NOMBRE_ { get; set; }


    public override void SetTable()
    {
        Rows.Clear();
        DataRow d = NewRow();
        d[nameof(NUMERO_)] = NUMERO_;
        d[nameof(MARCA_)] = MARCA_;
        // NOMBRE_ is passed to Left with 250, the MaxLength that Nueva sets for this column.
        d[nameof(NOMBRE_)] = Comunes.FuncionesComunes.Left(NOMBRE_, 250);
        Rows.Add(d);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            this.NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[nameof(NUMERO_)]);
            this.MARCA_ = Comunes.FuncionesComunes.NNInt32(r[nameof(MARCA_)]);
            this.NOMBRE_ = Comunes.FuncionesComunes.NNString(r[nameof(NOMBRE_)]);
        }
        catch (Exception)
        {
        }
    }
    #endregion Miembros públicos de la clase MODELO


    #region Constructors
    public MODELO(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    #endregion Constructors

    #region Métodos Privados de la Clase MODELO

    void Nueva()
    {
        TableName = "MODELO_";

        DataColumn c = Columns.Add(nameof(NUMERO_), Type.GetType("System.Int32"));
        c.Caption = "Numero";
        c.AllowDBNull = false;

        // MARCA_ keeps the default AllowDBNull, but SetTable always writes the property's int
        // value, so an unset MARCA_ is stored as 0 rather than null.
        c = Columns.Add(nameof(MARCA_), Type.GetType("System.Int32"));
        c.Caption = "Marca";

        c = Columns.Add(nameof(NOMBRE_), Type.GetType("System.String"));
        c.Caption = "Nombre";
        c.MaxLength = 250;
        NOMBRE_ = "";

        DataColumn[] key = new DataColumn[1];
        key[0] = Columns[nameof(NUMERO_)];
        this.PrimaryKey = key;

        // MARCA_ is tagged with the string "NUMERO_" under TABLA_DATA_TYPE; only the tag is stored
        // here.
        Columns[nameof(MARCA_)].ExtendedProperties.Add("TABLA_DATA_TYPE", "NUMERO_");
    }
    #endregion Métodos Privados de la Clase MODELO

}
