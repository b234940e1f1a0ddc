/*
 * Maps one MOTIVOS record, a short number and a name of up to 40 characters, to and from a
 * single-row table keyed on NUMERO_. The constructor builds the columns through Nueva. SetTable
 * replaces the row from the properties, and SetProperty fills the properties from a row.
 */
using System;
using System.Data;
using SylaVel;

public class MOTIVOS : Tabla
{
    #region Miembros públicos de la clase MOTIVOS
    public Int16 NUMERO_ { get; set; }
    public string NOMBRE_ { get; set; }


    public override void SetTable()
    {
        Rows.Clear();
        DataRow d = NewRow();
        d[nameof(NUMERO_)] = NUMERO_;
        d[nameof(NOMBRE_)] = Comunes.FuncionesComunes.Left(NOMBRE_, 40);
        Rows.Add(d);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            this.NUMERO_ = Comunes.FuncionesComunes.NNInt16(r[nameof(NUMERO_)]);
            this.NOMBRE_ = Comunes.FuncionesComunes.NNString(r[nameof(NOMBRE_)]);
        }
        catch (Exception)
        {
        }
    }
    #endregion Miembros públicos de la clase MOTIVOS


    #region Constructors
    public MOTIVOS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    #endregion Constructors

    #region Métodos Privados de la Clase MOTIVOS

    void Nueva()
    {
        TableName = nameof(MOTIVOS);

        DataColumn c = Columns.Add(nameof(NUMERO_), Type.GetType("System.Int16"));
        c.Caption = "Numero";
        c.AllowDBNull = false;

        c = Columns.Add(nameof(NOMBRE_), Type.GetType("System.String"));
        c.Caption = "Nombre";
        c.MaxLength = 40;
        NOMBRE_ = "";
        // NOMBRE_ rejects DBNull, and Nueva starts the property at "" so that a row built before
        // NOMBRE_ is assigned still holds a value.
        c.AllowDBNull = false;

        DataColumn[] key = new DataColumn[1];
        key[0] = Columns[nameof(NUMERO_)];
        this.PrimaryKey = key;
    }
    #endregion Métodos Privados de la Clase MOTIVOS

}
