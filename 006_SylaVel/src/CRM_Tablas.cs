/*
 * Declares five single-row table classes with one shared shape. Each constructor runs Nueva to set
 * the table name, typed columns, captions, nullability, length limits and primary key. SetTable
 * rebuilds the table as one row from the public properties. SetProperty fills the properties from
 * a given row, or from the first stored row when given null. Several columns also carry
 * extended-property entries, keyed by names from NO, that name another table or the NUMERO_ field;
 * this code only stores them.
 */
using System;
using System.Data;

public class CRM_AGENTES : SylaVel.Tabla
{
    #region "Propiedades Publicas - Columnas de la tabla"
    public Int32 NUMERO_ { get; set; }
    public string NOMBRE_ { get; set; }
    public Int16 USUARIO_ { get; set; }
    public override void SetTable()
    {
        Rows.Clear();
        DataRow _rowCRM_AGENTES = NewRow();

        _rowCRM_AGENTES[TD.NUMERO_] = NUMERO_;
        // The 40 passed to Left matches the MaxLength set on NOMBRE_ in Nueva, so the two values
        // need changing together.
        _rowCRM_AGENTES[TD.NOMBRE_] = Comunes.FuncionesComunes.Left(NOMBRE_, 40);
        _rowCRM_AGENTES[TD.USUARIO_] = USUARIO_;

        Rows.Add(_rowCRM_AGENTES);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null row means the first stored row. An empty table makes Rows[0] throw, and the
            // empty catch then leaves all three properties unchanged. A failure on a later field
            // leaves the earlier ones already assigned.
            if (r == null) r = Rows[0];
            this.NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[TD.NUMERO_]);
            this.NOMBRE_ = Comunes.FuncionesComunes.NNString(r[TD.NOMBRE_]);
            this.USUARIO_ = Comunes.FuncionesComunes.NNInt16(r[TD.USUARIO_]);
        }
        catch { }
    }
    #endregion
    #region "Constructor - Nueva tabla"
    public CRM_AGENTES(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = NO.CRM_AGENTES;

        DataColumn _column;

        _column = Columns.Add(TD.NUMERO_, Type.GetType(TD.INT));
        _column.Caption = TD.NUMERO_text;
        _column.AllowDBNull = false;

        _column = Columns.Add(TD.NOMBRE_, Type.GetType(TD.STRING));
        _column.Caption = TD.NOMBRE_text;
        _column.MaxLength = 40;
        this.NOMBRE_ = TD.nulo_cadena;
        // Unlike NOMBRE_ in CONVENIOS and CRM_DOCUMENTOS, this column is declared non-null as well
        // as limited to 40 characters.
        _column.AllowDBNull = false;

        _column = Columns.Add(TD.USUARIO_, Type.GetType(TD.SHORT));
        _column.Caption = TD.USUARIO_text;
        _column.AllowDBNull = false;

        DataColumn[] colPrimaryKey = new DataColumn[1];
        colPrimaryKey[0] = Columns[TD.NUMERO_];
        PrimaryKey = colPrimaryKey;

        Columns[TD.USUARIO_].ExtendedProperties.Add(SylaVel.NO.Foranea_campo_descripcion, TD.NUMERO_);
    }
    #endregion
}

/// <summary>
/// Links a CUENTA_ to a CONTACTO_, with a ROL_ column that accepts DBNull. Both linked columns
/// point at the same table through Foranea_tabla.
/// </summary>
public class CRM_CONTACTOS : SylaVel.Tabla
{
    #region "Propiedades Publicas - Columnas de la tabla"
    public Int32 CUENTA_ { get; set; }
    public Int32 CONTACTO_ { get; set; }
    public Int32 ROL_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow _rowCRM_CONTACTOS = NewRow();

        _rowCRM_CONTACTOS[TD.CUENTA_] = CUENTA_;
        _rowCRM_CONTACTOS[TD.CONTACTO_] = CONTACTO_;
        _rowCRM_CONTACTOS[TD.ROL_] = ROL_;

        Rows.Add(_rowCRM_CONTACTOS);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null) r = Rows[0];
            this.CUENTA_ = Comunes.FuncionesComunes.NNInt32(r[TD.CUENTA_]);
            this.CONTACTO_ = Comunes.FuncionesComunes.NNInt32(r[TD.CONTACTO_]);
            this.ROL_ = Comunes.FuncionesComunes.NNInt32(r[TD.ROL_]);
        }
        catch { }
    }
    #endregion
    #region "Constructor - Nueva tabla"
    public CRM_CONTACTOS(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = NO.CRM_CONTACTOS;

        DataColumn _column;

        _column = Columns.Add(TD.CUENTA_, Type.GetType(TD.INT));
        _column.Caption = TD.CUENTA_text;
        _column.AllowDBNull = false;

        _column = Columns.Add(TD.CONTACTO_, Type.GetType(TD.INT));
        _column.Caption = TD.CONTACTO_text;
        _column.AllowDBNull = false;

        // ROL_ is left nullable in the schema, but the property is an Int32, so SetTable always
        // writes a number into it.
        _column = Columns.Add(TD.ROL_, Type.GetType(TD.INT));
        _column.Caption = TD.ROL_text;
        
        // The composite key allows one row per CUENTA_/CONTACTO_ pair. CUENTA_ 7 may appear with
        // CONTACTO_ 1 and with CONTACTO_ 2, but the pair (7, 1) only once.
        DataColumn[] colPrimaryKey = new DataColumn[2];
        colPrimaryKey[0] = Columns[TD.CUENTA_];
        colPrimaryKey[1] = Columns[TD.CONTACTO_];
        PrimaryKey = colPrimaryKey;

        // CONTACTO_ and CUENTA_ are both tagged with the same target, NO.PROVEDOR_CTA_PCT. ROL_
        // instead gets a Foranea entry naming TD.NUMERO_.
        Columns[TD.CONTACTO_].ExtendedProperties.Add(SylaVel.NO.Foranea_tabla, NO.PROVEDOR_CTA_PCT);
        Columns[TD.CUENTA_].ExtendedProperties.Add(SylaVel.NO.Foranea_tabla, NO.PROVEDOR_CTA_PCT);
        Columns[TD.ROL_].ExtendedProperties.Add(SylaVel.NO.Foranea, TD.NUMERO_);
    }
    #endregion
}

/// <summary>
/// A row keyed by NUMERO_ that carries MOVRELACION_ and TIPOMEDIA_ references, a TEXTO_ whose limit
/// is Int32.MaxValue, and a binary DATA_.
/// </summary>
public class CRM_DET_MOV_RELACIONES : SylaVel.Tabla
{
    #region "Propiedades Publicas - Columnas de la tabla"
    public Int32 NUMERO_ { get; set; }
    public Int32 MOVRELACION_ { get; set; }
    public Int32 TIPOMEDIA_ { get; set; }
    public string TEXTO_ { get; set; }
    public byte[] DATA_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow _rowCRM_DET_MOV_RELACIONES = NewRow();

        _rowCRM_DET_MOV_RELACIONES[TD.NUMERO_] = NUMERO_;
        _rowCRM_DET_MOV_RELACIONES[TD.MOVRELACION_] = MOVRELACION_;
        _rowCRM_DET_MOV_RELACIONES[TD.TIPOMEDIA_] = TIPOMEDIA_;
        // Passing Int32.MaxValue to Left mirrors the column's MaxLength, so this text has no
        // practical limit, unlike the 40- and 100-character name columns.
        _rowCRM_DET_MOV_RELACIONES[TD.TEXTO_] = Comunes.FuncionesComunes.Left(TEXTO_, Int32.MaxValue);
        // The byte array is stored as given. Nueva sets no length limit or non-null rule on this
        // BLOB column.
        _rowCRM_DET_MOV_RELACIONES[TD.DATA_] = DATA_;

        Rows.Add(_rowCRM_DET_MOV_RELACIONES);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null) r = Rows[0];
            this.NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[TD.NUMERO_]);
            this.MOVRELACION_ = Comunes.FuncionesComunes.NNInt32(r[TD.MOVRELACION_]);
            this.TIPOMEDIA_ = Comunes.FuncionesComunes.NNInt32(r[TD.TIPOMEDIA_]);
            this.TEXTO_ = Comunes.FuncionesComunes.NNString(r[TD.TEXTO_]);
            this.DATA_ = Comunes.FuncionesComunes.NNByte(r[TD.DATA_]);
        }
        catch { }
    }
    #endregion
    #region "Constructor - Nueva tabla"
    public CRM_DET_MOV_RELACIONES(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = NO.CRM_DET_MOV_RELACIONES;

        DataColumn _column;

        _column = Columns.Add(TD.NUMERO_, Type.GetType(TD.INT));
        _column.Caption = TD.NUMERO_text;
        _column.AllowDBNull = false;

        _column = Columns.Add(TD.MOVRELACION_, Type.GetType(TD.INT));
        _column.Caption = TD.MOVRELACION_text;
        _column.AllowDBNull = false;

        _column = Columns.Add(TD.TIPOMEDIA_, Type.GetType(TD.INT));
        _column.Caption = TD.TIPOMEDIA_text;
        _column.AllowDBNull = false;

        _column = Columns.Add(TD.TEXTO_, Type.GetType(TD.STRING));
        _column.Caption = TD.TEXTO_text;
        _column.MaxLength = Int32.MaxValue;
        TEXTO_ = TD.nulo_cadena;

        _column = Columns.Add(TD.DATA_, Type.GetType(TD.BLOB));
        _column.Caption = TD.DATA_text;

        DataColumn[] colPrimaryKey = new DataColumn[1];
        colPrimaryKey[0] = Columns[TD.NUMERO_];
        PrimaryKey = colPrimaryKey;

        // MOVRELACION_ is tagged with Foranea and TIPOMEDIA_ with Foranea_campo_descripcion, both
        // naming TD.NUMERO_. CRM_DOCUMENTOS tags its TIPOMEDIA_ the same way.
        Columns[TD.MOVRELACION_].ExtendedProperties.Add(SylaVel.NO.Foranea, TD.NUMERO_);
        Columns[TD.TIPOMEDIA_].ExtendedProperties.Add(SylaVel.NO.Foranea_campo_descripcion, TD.NUMERO_);
    }
    #endregion
}

/// <summary>
/// A record keyed by NUMERO_ with CUENTA_, a NOMBRE_ of up to 100 characters, TIPOMEDIA_, binary
/// DATA_, an Int16 INTERNO_ and a DateTime FECHAHORA_.
/// </summary>
public class CRM_DOCUMENTOS : SylaVel.Tabla
{
    #region "Propiedades Publicas - Columnas de la tabla"
    public Int32 NUMERO_ { get; set; }
    public Int32 CUENTA_ { get; set; }
    public string NOMBRE_ { get; set; }
    public Int32 TIPOMEDIA_ { get; set; }
    public byte[] DATA_ { get; set; }
    public Int16 INTERNO_ { get; set; }
    public DateTime FECHAHORA_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow _rowCRM_DOCUMENTOS = NewRow();

        _rowCRM_DOCUMENTOS[TD.NUMERO_] = NUMERO_;
        _rowCRM_DOCUMENTOS[TD.CUENTA_] = CUENTA_;
        // The 100 matches NOMBRE_'s MaxLength in Nueva, the same pairing used for every bounded
        // text column in these classes.
        _rowCRM_DOCUMENTOS[TD.NOMBRE_] = Comunes.FuncionesComunes.Left(NOMBRE_, 100);
        _rowCRM_DOCUMENTOS[TD.TIPOMEDIA_] = TIPOMEDIA_;
        _rowCRM_DOCUMENTOS[TD.DATA_] = DATA_;
        _rowCRM_DOCUMENTOS[TD.INTERNO_] = INTERNO_;
        // FECHAHORA_ is a non-nullable DateTime property, so an unset value is written as
        // DateTime.MinValue rather than DBNull, even though the column allows DBNull.
        _rowCRM_DOCUMENTOS[TD.FECHAHORA_] = FECHAHORA_;

        Rows.Add(_rowCRM_DOCUMENTOS);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null) r = Rows[0];
            this.NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[TD.NUMERO_]);
            this.CUENTA_ = Comunes.FuncionesComunes.NNInt32(r[TD.CUENTA_]);
            this.NOMBRE_ = Comunes.FuncionesComunes.NNString(r[TD.NOMBRE_]);
            this.TIPOMEDIA_ = Comunes.FuncionesComunes.NNInt32(r[TD.TIPOMEDIA_]);
            this.DATA_ = Comunes.FuncionesComunes.NNByte(r[TD.DATA_]);
            this.INTERNO_ = Comunes.FuncionesComunes.NNInt16(r[TD.INTERNO_]);
            this.FECHAHORA_ = Comunes.FuncionesComunes.NNDateTime(r[TD.FECHAHORA_]);
        }
        catch { }
    }
    #endregion
    #region "Constructor - Nueva tabla"
    public CRM_DOCUMENTOS(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = NO.CRM_DOCUMENTOS;

        DataColumn _column;

        _column = Columns.Add(TD.NUMERO_, Type.GetType(TD.INT));
        _column.Caption = TD.NUMERO_text;
        _column.AllowDBNull = false;

        _column = Columns.Add(TD.CUENTA_, Type.GetType(TD.INT));
        _column.Caption = TD.CUENTA_text;
        _column.AllowDBNull = false;

        _column = Columns.Add(TD.NOMBRE_, Type.GetType(TD.STRING));
        _column.Caption = TD.NOMBRE_text;
        _column.MaxLength = 100;
        this.NOMBRE_ = TD.nulo_cadena;

        // TIPOMEDIA_, DATA_, INTERNO_ and FECHAHORA_ keep the default AllowDBNull of true, so rows
        // loaded from elsewhere may hold DBNull in them. SetProperty passes each one through its
        // NN converter.
        _column = Columns.Add(TD.TIPOMEDIA_, Type.GetType(TD.INT));
        _column.Caption = TD.TIPOMEDIA_text;

        _column = Columns.Add(TD.DATA_, Type.GetType(TD.BLOB));
        _column.Caption = TD.DATA_text;

        _column = Columns.Add(TD.INTERNO_, Type.GetType(TD.SHORT));
        _column.Caption = TD.INTERNO_text;
        
        _column = Columns.Add(TD.FECHAHORA_, Type.GetType(TD.DATETIME));
        _column.Caption = TD.FECHAHORA_text;

        DataColumn[] colPrimaryKey = new DataColumn[1];
        colPrimaryKey[0] = Columns[TD.NUMERO_];
        PrimaryKey = colPrimaryKey;

        // CUENTA_ points at NO.PROVEDOR_CTA_PCT, the same target table used by CRM_CONTACTOS and
        // CONVENIO_PROVEEDOR.
        Columns[TD.CUENTA_].ExtendedProperties.Add(SylaVel.NO.Foranea_tabla, NO.PROVEDOR_CTA_PCT);
        Columns[TD.TIPOMEDIA_].ExtendedProperties.Add(SylaVel.NO.Foranea_campo_descripcion, TD.NUMERO_);
    }
    #endregion
}
