/*
 * Represents one MAXIMOS_X_DEPOSITOS row, whose identity is the pair CODART_ and DEPOSI_ taken
 * together, with three decimal quantities MINIMO_, REPOSI_ and MAXIMO_. Nueva builds that schema
 * when the constructor runs. SetTable swaps the table's row for one built from the properties, and
 * SetProperty does the reverse.
 */
using System;
using System.Data;
using SylaVel;
using Comunes;

public class MAXIMOS_X_DEPOSITOS : Tabla
{
    #region Miembros públicos de la clase MAXIMOS_X_DEPOSITOS
    public string CODART_ { get; set; }
    public Int16 DEPOSI_ { get; set; }
    public decimal MINIMO_ { get; set; }
    public decimal REPOSI_ { get; set; }
    public decimal MAXIMO_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow d = NewRow();
        d[nameof(CODART_)] = FuncionesComunes.Left(CODART_, 20);
        d[nameof(DEPOSI_)] = DEPOSI_;
        // The three decimals are stored as given, with no comparison between MINIMO_, REPOSI_ and
        // MAXIMO_.
        d[nameof(MINIMO_)] = MINIMO_;
        d[nameof(REPOSI_)] = REPOSI_;
        d[nameof(MAXIMO_)] = MAXIMO_;
        Rows.Add(d);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            this.CODART_ = FuncionesComunes.NNString(r[nameof(CODART_)]);
            this.DEPOSI_ = FuncionesComunes.NNInt16(r[nameof(DEPOSI_)]);
            this.MINIMO_ = FuncionesComunes.NNDecimal(r[nameof(MINIMO_)]);
            this.REPOSI_ = FuncionesComunes.NNDecimal(r[nameof(REPOSI_)]);
            this.MAXIMO_ = FuncionesComunes.NNDecimal(r[nameof(MAXIMO_)]);
        }
        catch (Exception)
        {
        }
    }
    #endregion Miembros públicos de la clase MAXIMOS_X_DEPOSITOS


    #region Constructors
    public MAXIMOS_X_DEPOSITOS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    #endregion Constructors

    #region Métodos Privados de la Clase MAXIMOS_X_DEPOSITOS

    void Nueva()
    {
        TableName = nameof(MAXIMOS_X_DEPOSITOS);

        DataColumn c = Columns.Add(nameof(CODART_), Type.GetType("System.String"));
        c.Caption = "Código";
        c.MaxLength = 20;
        CODART_ = "";
        c.AllowDBNull = false;

        c = Columns.Add(nameof(DEPOSI_), Type.GetType("System.Int16"));
        c.Caption = "Depósito";
        c.AllowDBNull = false;

        c = Columns.Add(nameof(MINIMO_), Type.GetType("System.Decimal"));
        c.Caption = "Mínimo";

        c = Columns.Add(nameof(REPOSI_), Type.GetType("System.Decimal"));
        // REPOSI_ shows its own caption, so it can be told apart from MINIMO_ by
        // caption alone.
        c.Caption = "Reposición";

        c = Columns.Add(nameof(MAXIMO_), Type.GetType("System.Decimal"));
        c.Caption = "Máximo";

        // With a two-column key only the combination must be unique: CODART_ "A1" can appear with
        // DEPOSI_ 1 and again with DEPOSI_ 2, but a second "A1"/1 row is rejected.
        DataColumn[] key = new DataColumn[2];
        key[0] = Columns[nameof(CODART_)];
        key[1] = Columns[nameof(DEPOSI_)];
        this.PrimaryKey = key;
        // The tag values are the strings "CODIGO_" and "NUMERO_", neither of which is a column of
        // this table, and this class only stores them.
        Columns[nameof(CODART_)].ExtendedProperties.Add("SETBLANKSKEY", "CODIGO_");
        Columns[nameof(DEPOSI_)].ExtendedProperties.Add("SETZEROKEY", "NUMERO_");
    }
    #endregion Métodos Privados de la Clase MAXIMOS_X_DEPOSITOS

}
