/*
 * Holds one MAQUINAS record both as properties and as a one-row DataTable keyed on the string
 * CODIGO_. Nueva, run by the constructor, defines the columns and the key. SetTable replaces the
 * table's contents with a row built from the properties, and SetProperty reads a row back into
 * them.
 */
using System;
using System.Data;
using SylaVel;
using Comunes;

public class MAQUINAS : Tabla
{
    #region Miembros públicos de la clase MAQUINAS
    public string CODIGO_ { get; set; }
    public string DESCRI_ { get; set; }
    public Int32 MODELO_ { get; set; }
    public Int16 TIPO_ { get; set; }

    public override void SetTable()
    {
        // Clearing first keeps the table at exactly one row, so a second SetTable call replaces
        // the row instead of adding a duplicate key, which Rows.Add would reject.
        Rows.Clear();
        DataRow d = NewRow();
        d[nameof(CODIGO_)] = FuncionesComunes.Left(CODIGO_, 20);
        d[nameof(DESCRI_)] = FuncionesComunes.Left(DESCRI_, 60);
        d[nameof(MODELO_)] = MODELO_;
        d[nameof(TIPO_)] = TIPO_;
        Rows.Add(d);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null)
                r = Rows[0];
            this.CODIGO_ = FuncionesComunes.NNString(r[nameof(CODIGO_)]);
            this.DESCRI_ = FuncionesComunes.NNString(r[nameof(DESCRI_)]);
            // If any read in this block throws, the catch leaves the earlier properties updated
            // and the later ones unchanged.
            this.MODELO_ = FuncionesComunes.NNInt32(r[nameof(MODELO_)]);
            this.TIPO_ = FuncionesComunes.NNInt16(r[nameof(TIPO_)]);
        }
        catch (Exception)
        {
        }
    }
    #endregion Miembros públicos de la clase MAQUINAS


    #region Constructors
    public MAQUINAS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    #endregion Constructors

    #region Métodos Privados de la Clase MAQUINAS

    void Nueva()
    {
        TableName = nameof(MAQUINAS);

        DataColumn c = Columns.Add(nameof(CODIGO_), Type.GetType("System.String"));
        c.Caption = "Código";
        c.MaxLength = 20;
        CODIGO_ = "";
        c.AllowDBNull = false;

        c = Columns.Add(nameof(DESCRI_), Type.GetType("System.String"));
        c.Caption = "Descripción";
        c.MaxLength = 60;
        DESCRI_ = "";

        c = Columns.Add(nameof(MODELO_), Type.GetType("System.Int32"));
        c.Caption = "Modelo";

        c = Columns.Add(nameof(TIPO_), Type.GetType("System.Int16"));
        c.Caption = "Tipo";

        DataColumn[] key = new DataColumn[1];
        key[0] = Columns[nameof(CODIGO_)];
        this.PrimaryKey = key;
        // These two extended properties are plain key/value tags on the columns, and nothing in
        // this class reads them. Add throws if the same key is added twice to one column.
        Columns[nameof(MODELO_)].ExtendedProperties.Add("TABLA_DATA_TYPE", "NUMERO_");
        Columns[nameof(TIPO_)].ExtendedProperties.Add("TABLA_BASE_DATO", "NUMERO_");
    }
    #endregion Métodos Privados de la Clase MAQUINAS

}
