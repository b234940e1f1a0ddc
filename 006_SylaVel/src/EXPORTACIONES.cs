/*
 * Keeps one EXPORTACIONES record as thirty-two typed properties and mirrors it in a single-row
 * table keyed on the int NUMERO__ column. Nueva, run by the constructor, adds a column for every
 * property with its caption, type and MaxLength. It also marks NUMERO__, NOMBRE__ and DESCRI__ as
 * non-nullable, sets the primary key and seeds each of the twenty-five string properties from
 * Diccionario.STR. SetTable discards any rows and adds one built from the properties, passing each
 * string through FuncionesComunes.Left with the length its column allows. SetProperty copies a
 * row, or the table's first row when none is given, back into the properties.
 */
using SylaVel;
using SylaVel.Properties;
using System;
using System.Data;
using Comunes;

/// <summary>
/// The four bool properties and the two int properties besides NUMERO_ get no seed in Nueva, so a
/// new instance holds false and zero in them.
/// </summary>
public class EXPORTACIONES : Tabla
{
    public int NUMERO_ { get; set; }
    public string NOMBRE_ { get; set; }
    public string DESCRI_ { get; set; }
    public string FASTRE_ { get; set; }
    public bool SISTEMA_ { get; set; }
    public int TIPREP_ { get; set; }
    public string PARNOC_ { get; set; }
    public string PARCON_ { get; set; }
    public bool CONCHK_ { get; set; }
    public string SQLBT1_ { get; set; }
    public string SQLBT2_ { get; set; }
    public string SQLBT3_ { get; set; }
    public string PARBT1_ { get; set; }
    public string PARBT2_ { get; set; }
    public string PARBT3_ { get; set; }
    public bool ISMODI_ { get; set; }
    public string EDICAM_ { get; set; }
    public string URL_POST_LOGIN_ { get; set; }
    public string JSON_POST_LOGIN_ { get; set; }
    public string JSON_MODEL_POST_ { get; set; }
    public string URL_POST_TABLE_ { get; set; }
    public int ROWS_PER_PAGE_ { get; set; }
    public string CRON_ { get; set; }
    public string KEY_HEADER_TOKEN_ { get; set; }
    public bool COMBEXP_ { get; set; }
    public string PRESQL1_ { get; set; }
    public string PRESQL2_ { get; set; }
    public string PRESQL3_ { get; set; }
    public string POSSQL1_ { get; set; }
    public string POSSQL2_ { get; set; }
    public string POSSQL3_ { get; set; }
    public string QUESTPDF_ { get; set; }

    public override void SetTable()
    {
        // Clearing first means exactly one row remains after Add, so the NUMERO__ primary key has
        // nothing to collide with.
        Rows.Clear();
        DataRow rw = NewRow();
        rw[Campos.NUMERO__] = NUMERO_;
        // Each length here equals the column's MaxLength in Nueva: 50 for NOMBRE and DESCRI,
        // Int32.MaxValue for FASTRE, and 8192 for PARNOC and PARCON.
        rw[Campos.NOMBRE__] = FuncionesComunes.Left(NOMBRE_, 50);
        rw[Campos.DESCRI__] = FuncionesComunes.Left(DESCRI_, 50);
        rw[Campos.FASTRE__] = FuncionesComunes.Left(FASTRE_,Int32.MaxValue);
        rw[Campos.SISTEMA__] = SISTEMA_;
        rw[Campos.TIPREP__] = TIPREP_;
        rw[Campos.PARNOC__] = FuncionesComunes.Left(PARNOC_, 8192);
        rw[Campos.PARCON__] = FuncionesComunes.Left(PARCON_, 8192);
        rw[Campos.CONCHK__] = CONCHK_;
        // The three SQLBT strings share a length of 8192 and the three PARBT strings 1024, both as
        // set on their columns.
        rw[Campos.SQLBT1__] = FuncionesComunes.Left(SQLBT1_, 8192);
        rw[Campos.SQLBT2__] = FuncionesComunes.Left(SQLBT2_, 8192);
        rw[Campos.SQLBT3__] = FuncionesComunes.Left(SQLBT3_, 8192);
        rw[Campos.PARBT1__] = FuncionesComunes.Left(PARBT1_, 1024);
        rw[Campos.PARBT2__] = FuncionesComunes.Left(PARBT2_, 1024);
        rw[Campos.PARBT3__] = FuncionesComunes.Left(PARBT3_, 1024);
        rw[Campos.ISMODI__] = ISMODI_;
        rw[Campos.EDICAM__] = FuncionesComunes.Left(EDICAM_, 200);

        // The lengths in this group are 500, 1024, 1024 and 500, matching their columns in Nueva.
        // Changing one side without the other can make SetTable hand a column a string longer than
        // its MaxLength, which the table rejects.
        rw[Campos.URL_POST_LOGIN__] = FuncionesComunes.Left(URL_POST_LOGIN_, 500);
        rw[Campos.JSON_POST_LOGIN__] = FuncionesComunes.Left(JSON_POST_LOGIN_, 1024);
        rw[Campos.JSON_MODEL_POST__] = FuncionesComunes.Left(JSON_MODEL_POST_, 1024);
        rw[Campos.URL_POST_TABLE__] = FuncionesComunes.Left(URL_POST_TABLE_, 500);
        // ROWS_PER_PAGE_ is written as is, with no range check, so zero or a negative count
        // reaches the row unchanged.
        rw[Campos.ROWS_PER_PAGE__] = ROWS_PER_PAGE_;
        rw[Campos.CRON__] = FuncionesComunes.Left(CRON_, 50);
        rw[Campos.KEY_HEADER_TOKEN__] = FuncionesComunes.Left(KEY_HEADER_TOKEN_, 100);
        rw[Campos.COMBEXP__] = COMBEXP_;
        // The PRESQL, POSSQL and QUESTPDF columns have MaxLength Int32.MaxValue, so the same value
        // is passed to Left.
        rw[Campos.PRESQL1__] = FuncionesComunes.Left(PRESQL1_, Int32.MaxValue);
        rw[Campos.PRESQL2__] = FuncionesComunes.Left(PRESQL2_, Int32.MaxValue);
        rw[Campos.PRESQL3__] = FuncionesComunes.Left(PRESQL3_, Int32.MaxValue);
        rw[Campos.POSSQL1__] = FuncionesComunes.Left(POSSQL1_, Int32.MaxValue);
        rw[Campos.POSSQL2__] = FuncionesComunes.Left(POSSQL2_, Int32.MaxValue);
        rw[Campos.POSSQL3__] = FuncionesComunes.Left(POSSQL3_, Int32.MaxValue);
        rw[Campos.QUESTPDF__] = FuncionesComunes.Left(QUESTPDF_, Int32.MaxValue);

        Rows.Add(rw);
    }

    public override void SetProperty(DataRow r)
    {
        try {
            // When r is null, the first row is read, which after SetTable is the only row. On an
            // empty table this throws, and the catch leaves every property as it was.
            if (r == null) r = Rows[0];
            // Assignments run in column order. If one conversion throws, the properties above it
            // keep their new values and those below keep their previous ones.
            NUMERO_ = r[Campos.NUMERO__].NNInt32();
            NOMBRE_ = r[Campos.NOMBRE__].NNString();
            DESCRI_ = r[Campos.DESCRI__].NNString();
            FASTRE_ = r[Campos.FASTRE__].NNString();
            SISTEMA_ = r[Campos.SISTEMA__].NNBoolean();
            TIPREP_ = r[Campos.TIPREP__].NNInt32();
            PARNOC_ = r[Campos.PARNOC__].NNString();
            PARCON_ = r[Campos.PARCON__].NNString();
            CONCHK_ = r[Campos.CONCHK__].NNBoolean();
            SQLBT1_ = r[Campos.SQLBT1__].NNString();
            SQLBT2_ = r[Campos.SQLBT2__].NNString();
            SQLBT3_ = r[Campos.SQLBT3__].NNString();
            PARBT1_ = r[Campos.PARBT1__].NNString();
            PARBT2_ = r[Campos.PARBT2__].NNString();
            PARBT3_ = r[Campos.PARBT3__].NNString();
            ISMODI_ = r[Campos.ISMODI__].NNBoolean();
            EDICAM_ = r[Campos.EDICAM__].NNString();

            URL_POST_LOGIN_ = r[Campos.URL_POST_LOGIN__].NNString();
            JSON_POST_LOGIN_ = r[Campos.JSON_POST_LOGIN__].NNString();
            JSON_MODEL_POST_ = r[Campos.JSON_MODEL_POST__].NNString();           
            URL_POST_TABLE_ = r[Campos.URL_POST_TABLE__].NNString();
            // The int and bool columns other than NUMERO__ allow DBNull, so a loaded row can hand
            // DBNull to NNInt32 or NNBoolean here.
            ROWS_PER_PAGE_ = r[Campos.ROWS_PER_PAGE__].NNInt32();
            CRON_ = r[Campos.CRON__].NNString();
            KEY_HEADER_TOKEN_ = r[Campos.KEY_HEADER_TOKEN__].NNString();
            COMBEXP_ = r[Campos.COMBEXP__].NNBoolean();
            PRESQL1_ = r[Campos.PRESQL1__].NNString();
            PRESQL2_ = r[Campos.PRESQL2__].NNString();
            PRESQL3_ = r[Campos.PRESQL3__].NNString();
            POSSQL1_ = r[Campos.POSSQL1__].NNString();
            POSSQL2_ = r[Campos.POSSQL2__].NNString();
            POSSQL3_ = r[Campos.POSSQL3__].NNString();
            QUESTPDF_ = r[Campos.QUESTPDF__].NNString();

        }
        catch (Exception) {}
    }

    public EXPORTACIONES(Entorno ENr)
        : base(ENr)
    {
        // Nueva runs after Tabla's constructor, so the columns below do not exist while the base
        // class runs.
        Nueva();
    }

    private void Nueva()
    {
        // The column constants, not column positions, tie Nueva, SetTable and SetProperty
        // together. Renaming one constant affects all three methods at once.
        TableName = Campos.EXPORTACIONES_;
        DataColumn dc;

        dc = Columns.Add(Campos.NUMERO__, Type.GetType(Types.DATAINT32));
        dc.Caption = Mensajes.NUMERO;
        // NUMERO__, NOMBRE__ and DESCRI__ are the only columns with AllowDBNull false; every other
        // column in this table accepts DBNull.
        dc.AllowDBNull = false;

        dc = Columns.Add(Campos.NOMBRE__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.NOMBRE;
        dc.MaxLength = 50;
        NOMBRE_ = Diccionario.STR;
        dc.AllowDBNull = false;

        dc = Columns.Add(Campos.DESCRI__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.DESCRI;
        dc.MaxLength = 50;
        DESCRI_ = Diccionario.STR;
        dc.AllowDBNull = false;

        dc = Columns.Add(Campos.FASTRE__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.FASTRE;
        // Int32.MaxValue leaves FASTRE__ with no practical length limit, and SetTable passes the
        // same value to Left.
        dc.MaxLength = Int32.MaxValue;
        FASTRE_ = Diccionario.STR;

        // Bool columns like this one give their property no seed, so it starts false.
        dc = Columns.Add(Campos.SISTEMA__, Type.GetType(Types.DATABOOL));
        dc.Caption = Mensajes.SISTEMA;

        dc = Columns.Add(Campos.TIPREP__, Type.GetType(Types.DATAINT32));
        dc.Caption = Mensajes.TIPREP;

        dc = Columns.Add(Campos.PARNOC__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.PARNOC;
        // PARNOC__, PARCON__ and the three SQLBT columns all use 8192, the same length SetTable
        // passes for them.
        dc.MaxLength = 8192;
        PARNOC_ = Diccionario.STR;

        dc = Columns.Add(Campos.PARCON__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.PARCON;
        dc.MaxLength = 8192;
        PARCON_ = Diccionario.STR;

        dc = Columns.Add(Campos.CONCHK__, Type.GetType(Types.DATABOOL));
        dc.Caption = Mensajes.CONCHK;

        dc = Columns.Add(Campos.SQLBT1__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.SQLBT1;
        dc.MaxLength = 8192;
        SQLBT1_ = Diccionario.STR;

        dc = Columns.Add(Campos.SQLBT2__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.SQLBT2;
        dc.MaxLength = 8192;
        SQLBT2_ = Diccionario.STR;

        dc = Columns.Add(Campos.SQLBT3__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.SQLBT3;
        dc.MaxLength = 8192;
        SQLBT3_ = Diccionario.STR;

        // The three PARBT columns share a limit of 1024.
        dc = Columns.Add(Campos.PARBT1__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.PARBT1;
        dc.MaxLength = 1024;
        PARBT1_ = Diccionario.STR;

        dc = Columns.Add(Campos.PARBT2__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.PARBT2;
        dc.MaxLength = 1024;
        PARBT2_ = Diccionario.STR;

        dc = Columns.Add(Campos.PARBT3__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.PARBT3;
        dc.MaxLength = 1024; 
        PARBT3_ = Diccionario.STR;

        dc = Columns.Add(Campos.ISMODI__, Type.GetType(Types.DATABOOL));
        dc.Caption = Mensajes.ISMODI;

        dc = Columns.Add(Campos.EDICAM__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.EDICAM;
        dc.MaxLength = 200;
        EDICAM_ = Diccionario.STR;

        // URL_POST_LOGIN__ through URL_POST_TABLE__ carry limits of 500 or 1024, which SetTable
        // mirrors.
        dc = Columns.Add(Campos.URL_POST_LOGIN__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.URL_POST_LOGIN;
        dc.MaxLength = 500;
        URL_POST_LOGIN_ = Diccionario.STR;

        dc = Columns.Add(Campos.JSON_POST_LOGIN__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.JSON_POST_LOGIN;
        dc.MaxLength = 1024;
        JSON_POST_LOGIN_ = Diccionario.STR;

        dc = Columns.Add(Campos.JSON_MODEL_POST__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.JSON_MODEL_POST;
        dc.MaxLength = 1024;
        JSON_MODEL_POST_ = Diccionario.STR;

        dc = Columns.Add(Campos.URL_POST_TABLE__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.URL_POST_TABLE;
        dc.MaxLength = 500;
        URL_POST_TABLE_ = Diccionario.STR;

        // ROWS_PER_PAGE__ has no null rule, and its property starts at zero.
        dc = Columns.Add(Campos.ROWS_PER_PAGE__, Type.GetType(Types.DATAINT32));
        dc.Caption = Mensajes.ROWS_PER_PAGE;

        dc = Columns.Add(Campos.CRON__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.CRON;
        dc.MaxLength = 50;
        CRON_ = Diccionario.STR;

        // KEY_HEADER_TOKEN__ is capped at 100 characters, and CRON__ above at 50.
        dc = Columns.Add(Campos.KEY_HEADER_TOKEN__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.KEY_HEADER_TOKEN;
        dc.MaxLength = 100;
        KEY_HEADER_TOKEN_ = Diccionario.STR;

        dc = Columns.Add(Campos.COMBEXP__, Type.GetType(Types.DATABOOL));
        dc.Caption = Mensajes.COMBEXP;

        // PRESQL1__ through QUESTPDF__ are seven columns with no practical length limit, each
        // seeded like the other strings.
        dc = Columns.Add(Campos.PRESQL1__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.PRESQL1;
        dc.MaxLength = Int32.MaxValue;
        PRESQL1_ = Diccionario.STR;

        dc = Columns.Add(Campos.PRESQL2__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.PRESQL2;
        dc.MaxLength = Int32.MaxValue;
        PRESQL2_ = Diccionario.STR;

        dc = Columns.Add(Campos.PRESQL3__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.PRESQL3;
        dc.MaxLength = Int32.MaxValue;
        PRESQL3_ = Diccionario.STR;

        dc = Columns.Add(Campos.POSSQL1__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.POSSQL1;
        dc.MaxLength = Int32.MaxValue;
        POSSQL1_ = Diccionario.STR;

        dc = Columns.Add(Campos.POSSQL2__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.POSSQL2;
        dc.MaxLength = Int32.MaxValue;
        POSSQL2_ = Diccionario.STR;

        dc = Columns.Add(Campos.POSSQL3__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.POSSQL3;
        dc.MaxLength = Int32.MaxValue;
        POSSQL3_ = Diccionario.STR;

        dc = Columns.Add(Campos.QUESTPDF__, Type.GetType(Types.DATACHAR));
        dc.Caption = Mensajes.QUESTPDF;
        dc.MaxLength = Int32.MaxValue;
        QUESTPDF_ = Diccionario.STR;

        DataColumn[] dp = new DataColumn[1];
        dp[0] = Columns[Campos.NUMERO__];
        // Setting PrimaryKey makes NUMERO__ unique. This table adds no ExtendedProperties entries.
        PrimaryKey = dp;
    }
}
