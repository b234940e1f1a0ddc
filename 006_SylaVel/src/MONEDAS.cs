/*
 * Maps one record of the MONEDAS table between typed properties and a single DataRow: the
 * constructor builds the schema through Nueva, SetTable copies the properties into a fresh row,
 * and SetProperty copies a row back. Column names come from nameof on the properties, so renaming
 * a property also renames its column.
 */
using System;
using System.Data;
using SylaVel;

public class MONEDAS : Tabla
{
    #region Miembros públicos de la clase MONEDAS
    public Int16 NUMERO_ { get; set; }
    public string NOMBRE_ { get; set; }
    public string SIMBOL_ { get; set; }
    public string CODIVA_ { get; set; }


    public override void SetTable()
    {
        Rows.Clear();
        DataRow d = NewRow();
        d[nameof(NUMERO_)] = NUMERO_;
        // The 40 passed to Left matches the MaxLength that Nueva gives NOMBRE_; ADO.NET throws
        // when a longer string is stored in the column, so change both together.
        d[nameof(NOMBRE_)] = Comunes.FuncionesComunes.Left(NOMBRE_, 40);
        d[nameof(SIMBOL_)] = Comunes.FuncionesComunes.Left(SIMBOL_, 10);
        d[nameof(CODIVA_)] = Comunes.FuncionesComunes.Left(CODIVA_, 10);
        Rows.Add(d);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // With no row given, the table's only row is read; on an empty table Rows[0] throws,
            // the catch swallows it and no property changes.
            if (r == null)
                r = Rows[0];
            this.NUMERO_ = Comunes.FuncionesComunes.NNInt16(r[nameof(NUMERO_)]);
            this.NOMBRE_ = Comunes.FuncionesComunes.NNString(r[nameof(NOMBRE_)]);
            this.SIMBOL_ = Comunes.FuncionesComunes.NNString(r[nameof(SIMBOL_)]);
            this.CODIVA_ = Comunes.FuncionesComunes.NNString(r[nameof(CODIVA_)]);
        }
        catch (Exception)
        {
        }
    }
    #endregion Miembros públicos de la clase MONEDAS


    #region Constructors
    public MONEDAS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    #endregion Constructors

    #region Métodos Privados de la Clase MONEDAS

    void Nueva()
    {
        TableName = nameof(MONEDAS);

        // NUMERO_ becomes the primary key at the end of this method, which makes it unique as well
        // as non-null.
        DataColumn c = Columns.Add(nameof(NUMERO_), Type.GetType("System.Int16"));
        c.Caption = "Numero";
        c.AllowDBNull = false;

        c = Columns.Add(nameof(NOMBRE_), Type.GetType("System.String"));
        c.Caption = "Nombre";
        c.MaxLength = 40;
        NOMBRE_ = "";
        c.AllowDBNull = false;

        c = Columns.Add(nameof(SIMBOL_), Type.GetType("System.String"));
        c.Caption = "Símbolo";
        c.MaxLength = 10;
        SIMBOL_ = "";

        c = Columns.Add(nameof(CODIVA_), Type.GetType("System.String"));
        c.Caption = "Cod.Imp.Asoc.";
        c.MaxLength = 10;
        CODIVA_ = "";

        DataColumn[] key = new DataColumn[1];
        key[0] = Columns[nameof(NUMERO_)];
        this.PrimaryKey = key;
    }
    #endregion Métodos Privados de la Clase MONEDAS

}
