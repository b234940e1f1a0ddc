/*
 * Holds one seven-field record, keyed by the short NUMERO_ value, both as properties and as a
 * single DataTable row. The constructor builds the schema through Nueva. SetTable replaces any
 * held rows with one built from the properties. SetProperty copies a row, or the first held row
 * when passed null, back into the properties.
 */
using System;
using System.Data;
using SylaVel;

public class DESTINOS_TRAN : Tabla
{
    #region Propiedades
    public Int16 NUMERO_ { get; set; }
    public string NOMBRE_ { get; set; }
    public string SERVER_ { get; set; }
    public string BASE_ { get; set; }
    public int PUERTO_ { get; set; }
    public string USUARI_ { get; set; }
    public string PASSWD_ { get; set; }
    #endregion

    public override void SetTable()
    {
        this.Rows.Clear();

        DataRow Fila = this.NewRow();

        // Most column keys here are GENERALES.NUMERO, NOMBRE, SERVER and so on, without the
        // trailing underscore the properties carry; BASE_ is the exception. A rename must
        // therefore follow the GENERALES constant, not the property name.
        Fila[GENERALES.NUMERO] = this.NUMERO_;
        // Each Left length (40, 100, 200, 40, 40) equals that column's MaxLength in Nueva, so the
        // assignment stays within the limit that DataColumn enforces.
        Fila[GENERALES.NOMBRE] = Comunes.FuncionesComunes.Left(this.NOMBRE_, 40);
        Fila[GENERALES.SERVER] = Comunes.FuncionesComunes.Left(this.SERVER_, 100);
        Fila[GENERALES.BASE_] = Comunes.FuncionesComunes.Left(this.BASE_, 200);
        // PUERTO is an int column that allows null, yet it always receives the property value,
        // which is 0 if the property was never set.
        Fila[GENERALES.PUERTO] = this.PUERTO_;
        Fila[GENERALES.USUARI] = Comunes.FuncionesComunes.Left(this.USUARI_, 40);
        Fila[GENERALES.PASSWD] = Comunes.FuncionesComunes.Left(this.PASSWD_, 40);

        Rows.Add(Fila);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null row on an empty table throws at Rows[0], and the empty catch then keeps the
            // previous property values.
            if (r == null) r = Rows[0];

            this.NUMERO_ = Comunes.FuncionesComunes.NNInt16(r[GENERALES.NUMERO]);
            this.NOMBRE_ = Comunes.FuncionesComunes.NNString(r[GENERALES.NOMBRE]);
            this.SERVER_ = Comunes.FuncionesComunes.NNString(r[GENERALES.SERVER]);
            this.BASE_ = Comunes.FuncionesComunes.NNString(r[GENERALES.BASE_]);
            this.PUERTO_ = Comunes.FuncionesComunes.NNInt32(r[GENERALES.PUERTO]);
            this.USUARI_ = Comunes.FuncionesComunes.NNString(r[GENERALES.USUARI]);
            this.PASSWD_ = Comunes.FuncionesComunes.NNString(r[GENERALES.PASSWD]);
        }
        catch (Exception e) { }
    }

    public DESTINOS_TRAN(Entorno ENr)
        : base(ENr)
    {
        this.Nueva();
    }

    private void Nueva()
    {
        TableName = GENERALES.DESTINOS_TRAN;

        DataColumn Columna = Columns.Add(GENERALES.NUMERO, System.Type.GetType(GENERALES.CORTO));
        Columna.Caption = GENERALES.NRO;
        Columna.AllowDBNull = false;

        Columna = Columns.Add(GENERALES.NOMBRE, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.NOM;
        Columna.MaxLength = 40;
        this.NOMBRE_ = GENERALES.VACIO;

        Columna = Columns.Add(GENERALES.SERVER, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.SERV;
        Columna.MaxLength = 100;
        this.SERVER_ = GENERALES.VACIO;

        Columna = Columns.Add(GENERALES.BASE_, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.BASE;
        Columna.MaxLength = 200;
        this.BASE_ = GENERALES.VACIO;

        Columna = Columns.Add(GENERALES.PUERTO, System.Type.GetType(GENERALES.ENTERO));
        Columna.Caption = GENERALES.PUER;

        Columna = Columns.Add(GENERALES.USUARI, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.USUA;
        Columna.MaxLength = 40;
        this.USUARI_ = GENERALES.VACIO;

        Columna = Columns.Add(GENERALES.PASSWD, System.Type.GetType(GENERALES.STRING));
        Columna.Caption = GENERALES.PASW;
        Columna.MaxLength = 40;
        this.PASSWD_ = GENERALES.VACIO;

        DataColumn[] Claves = new DataColumn[1];
        Claves[0] = Columns[GENERALES.NUMERO];
        // NUMERO alone forms the key, so rows added to this table need distinct NUMERO values.
        PrimaryKey = Claves;
    }
}
