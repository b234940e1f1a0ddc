/*
 * Maps one record of nineteen fields to a single-row table keyed by a 16-bit number: login, name,
 * a value in the CLAVE column, area, flags, paths, email, two dates and several MFA fields. The
 * constructor runs the base setup and then Nueva. Nueva creates the columns, marks seven of them
 * non-null, sets the number column as primary key and tags three columns with metadata. SetTable
 * writes the properties into a fresh row after clearing the table. SetProperty reads one row back,
 * taking the first row when none is given, and keeps the remaining old values if reading fails.
 */
using System;
using System.Data;
using System.Data.SqlTypes;
using SylaVel;
using Comunes;
using Newtonsoft.Json;
using BE_Queries;

public class USUARIOS : Tabla
{
    public Int16 NUMERO_ { get; set; }
    public String LOGIN_ { get; set; }
    public String NOMBRE_ { get; set; }
    public String CLAVE_ { get; set; }
    public Int16 AREA_ { get; set; }
    public Boolean HABILI_ { get; set; }
    public Int16 UNINEG_ { get; set; }
    public Boolean ESROOT_ { get; set; }
    public String PATH_ { get; set; }
    public String URL_ { get; set; }
    public Int16 DEPOSI_ { get; set; }
    public String EMAIL_ { get; set; }
    public Int16 PTOVTA_ { get; set; }
    /// <summary>
    /// SetTable always writes a DateTime here, never DBNull, so an unset ACTIVO_ or MFA_FECHA_ALTA_
    /// is stored as DateTime.MinValue.
    /// </summary>
    public DateTime ACTIVO_ { get; set; }
    public String MFA_SECRET_ { get; set; }
    public Boolean MFA_HABILITADO_ { get; set; }
    public DateTime MFA_FECHA_ALTA_ { get; set; }
    public Int64 MFA_ULTIMO_CONTADOR_ { get; set; }
    public Boolean MFA_FORZAR_REENROL_ { get; set; }

    public override void SetTable()
    {
        // After this Clear and the Add below, the table holds exactly one row, so the key cannot
        // clash with an earlier row.
        Rows.Clear();
        DataRow row = NewRow();
        row[GFunctions.USUARIOS_NUMERO_COL] = this.NUMERO_;
        // Each Left limit equals the MaxLength of the same column in Nueva (for example 250 for
        // EMAIL_ and 512 for MFA_SECRET_); a longer string in the column would throw.
        row[GFunctions.USUARIOS_LOGIN_COL] = this.LOGIN_.Left(10);
        row[GFunctions.USUARIOS_NOMBRE_COL] = this.NOMBRE_.Left(40);
        row[GFunctions.USUARIOS_CLAVE_COL] = this.CLAVE_.Left(40);
        row[GFunctions.USUARIOS_AREA_COL] = this.AREA_;
        row[GFunctions.USUARIOS_HABILI_COL] = this.HABILI_;
        row[GFunctions.USUARIOS_UNINEG_COL] = this.UNINEG_;
        row[GFunctions.USUARIOS_ESROOT_COL] = this.ESROOT_;
        row[GFunctions.USUARIOS_PATH_COL] = this.PATH_.Left(200);
        row[GFunctions.USUARIOS_URL_COL] = this.URL_.Left(200);
        row[GFunctions.USUARIOS_DEPOSI_COL] = this.DEPOSI_;
        row[GFunctions.USUARIOS_EMAIL_COL] = this.EMAIL_.Left(250);
        row[GFunctions.USUARIOS_PTOVTA_COL] = this.PTOVTA_;
        row[GFunctions.USUARIOS_ACTIVO_COL] = this.ACTIVO_;
        row[GFunctions.USUARIOS_MFA_SECRET_COL] = this.MFA_SECRET_.Left(512);
        row[GFunctions.USUARIOS_MFA_HABILITADO_COL] = this.MFA_HABILITADO_;
        row[GFunctions.USUARIOS_MFA_FECHA_ALTA_COL] = this.MFA_FECHA_ALTA_;
        row[GFunctions.USUARIOS_MFA_ULTIMO_CONTADOR_COL] = this.MFA_ULTIMO_CONTADOR_;
        row[GFunctions.USUARIOS_MFA_FORZAR_REENROL_COL] = this.MFA_FORZAR_REENROL_;
        Rows.Add(row);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // With r null the first row is used; an empty table makes Rows[0] throw, the catch
            // swallows it and no property changes.
            if (r == null) r = Rows[0];
            // The reads run in order, so a failure on a later column leaves the earlier properties
            // already overwritten.
            this.NUMERO_ = r[GFunctions.USUARIOS_NUMERO_COL].NNInt16();
            this.LOGIN_ = r[GFunctions.USUARIOS_LOGIN_COL].NNString();
            this.NOMBRE_ = r[GFunctions.USUARIOS_NOMBRE_COL].NNString();
            this.CLAVE_ = r[GFunctions.USUARIOS_CLAVE_COL].NNString();
            this.AREA_ = r[GFunctions.USUARIOS_AREA_COL].NNInt16();
            this.HABILI_ = r[GFunctions.USUARIOS_HABILI_COL].NNBoolean();
            this.UNINEG_ = r[GFunctions.USUARIOS_UNINEG_COL].NNInt16();
            this.ESROOT_ = r[GFunctions.USUARIOS_ESROOT_COL].NNBoolean();
            this.PATH_ = r[GFunctions.USUARIOS_PATH_COL].NNString();
            this.URL_ = r[GFunctions.USUARIOS_URL_COL].NNString();
            this.DEPOSI_ = r[GFunctions.USUARIOS_DEPOSI_COL].NNInt16();
            this.EMAIL_ = r[GFunctions.USUARIOS_EMAIL_COL].NNString();
            this.PTOVTA_ = r[GFunctions.USUARIOS_PTOVTA_COL].NNInt16();
            this.ACTIVO_ = r[GFunctions.USUARIOS_ACTIVO_COL].NNDateTime();
            this.MFA_SECRET_ = r[GFunctions.USUARIOS_MFA_SECRET_COL].NNString();
            this.MFA_HABILITADO_ = r[GFunctions.USUARIOS_MFA_HABILITADO_COL].NNBoolean();
            this.MFA_FECHA_ALTA_ = r[GFunctions.USUARIOS_MFA_FECHA_ALTA_COL].NNDateTime();
            this.MFA_ULTIMO_CONTADOR_ = r[GFunctions.USUARIOS_MFA_ULTIMO_CONTADOR_COL].NNInt64();
            this.MFA_FORZAR_REENROL_ = r[GFunctions.USUARIOS_MFA_FORZAR_REENROL_COL].NNBoolean();
        }
        catch (Exception)
        {
        }
    }

    public USUARIOS(Entorno ENr)
        : base(ENr)
    {
        this.Nueva();
        return;
    }

    private void Nueva()
    {
        // c is reassigned on every Columns.Add, so each following Caption, MaxLength or
        // AllowDBNull applies to the column just added.
        this.TableName = GFunctions.STRUC_USUARIOS;
        DataColumn c = this.Columns.Add(GFunctions.USUARIOS_NUMERO_COL, System.Type.GetType("System.Int16"));
        c.Caption = GFunctions.USUARIOS_NUMERO_CAP;
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.USUARIOS_LOGIN_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USUARIOS_LOGIN_CAP;
        c.MaxLength = 10;
        LOGIN_ = GFunctions.GLOType_String;
        // The non-null columns are number, login, name, CLAVE, AREA, UNINEG and DEPOSI; SetTable
        // fills all of them, so Rows.Add does not reject the row on that account.
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.USUARIOS_NOMBRE_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USUARIOS_NOMBRE_CAP;
        c.MaxLength = 40;
        NOMBRE_ = GFunctions.GLOType_String;
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.USUARIOS_CLAVE_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USUARIOS_CLAVE_CAP;
        c.MaxLength = 40;
        CLAVE_ = GFunctions.GLOType_String;
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.USUARIOS_AREA_COL, System.Type.GetType("System.Int16"));
        c.Caption = GFunctions.USUARIOS_AREA_CAP;
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.USUARIOS_HABILI_COL, System.Type.GetType("System.Boolean"));
        c.Caption = GFunctions.USUARIOS_HABILI_CAP;
        c = Columns.Add(GFunctions.USUARIOS_UNINEG_COL, System.Type.GetType("System.Int16"));
        c.Caption = GFunctions.USUARIOS_UNINEG_CAP;
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.USUARIOS_ESROOT_COL, System.Type.GetType("System.Boolean"));
        c.Caption = GFunctions.USUARIOS_ESROOT_CAP;
        c = Columns.Add(GFunctions.USUARIOS_PATH_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USUARIOS_PATH_CAP;
        c.MaxLength = 200;
        PATH_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.USUARIOS_URL_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USUARIOS_URL_CAP;
        c.MaxLength = 200;
        URL_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.USUARIOS_DEPOSI_COL, System.Type.GetType("System.Int16"));
        c.Caption = GFunctions.USUARIOS_DEPOSI_CAP;
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.USUARIOS_EMAIL_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USUARIOS_EMAIL_CAP;
        c.MaxLength = 250;
        EMAIL_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.USUARIOS_PTOVTA_COL, System.Type.GetType("System.Int16"));
        // PTOVTA is left nullable, unlike AREA, UNINEG and DEPOSI, though SetTable always writes a
        // number to it.
        c.Caption = GFunctions.USUARIOS_PTOVTA_CAP;
        c = Columns.Add(GFunctions.USUARIOS_ACTIVO_COL, System.Type.GetType("System.DateTime"));
        c.Caption = GFunctions.USUARIOS_ACTIVO_CAP;
        c = Columns.Add(GFunctions.USUARIOS_MFA_SECRET_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.USUARIOS_MFA_SECRET_CAP;
        c.MaxLength = 512;
        MFA_SECRET_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.USUARIOS_MFA_HABILITADO_COL, System.Type.GetType("System.Boolean"));
        c.Caption = GFunctions.USUARIOS_MFA_HABILITADO_CAP;
        c = Columns.Add(GFunctions.USUARIOS_MFA_FECHA_ALTA_COL, System.Type.GetType("System.DateTime"));
        c.Caption = GFunctions.USUARIOS_MFA_FECHA_ALTA_CAP;
        c = Columns.Add(GFunctions.USUARIOS_MFA_ULTIMO_CONTADOR_COL, System.Type.GetType("System.Int64"));
        c.Caption = GFunctions.USUARIOS_MFA_ULTIMO_CONTADOR_CAP;
        c = Columns.Add(GFunctions.USUARIOS_MFA_FORZAR_REENROL_COL, System.Type.GetType("System.Boolean"));
        c.Caption = GFunctions.USUARIOS_MFA_FORZAR_REENROL_CAP;
        // The number column alone forms the primary key, which ADO.NET also makes unique and
        // non-null.
        DataColumn[] lst = new DataColumn[1];
        lst[0] = this.Columns[GFunctions.USUARIOS_NUMERO_COL];
        this.PrimaryKey = lst;
        // Three columns get metadata, each holding the number column's name: AREA under Master,
        // DEPOSI under Related and UNINEG under Future.
        this.Columns[GFunctions.USUARIOS_AREA_COL].ExtendedProperties.Add(GFunctions.GLOType_Master, GFunctions.USUARIOS_NUMERO_COL);
        this.Columns[GFunctions.USUARIOS_DEPOSI_COL].ExtendedProperties.Add(GFunctions.GLOType_Related, GFunctions.USUARIOS_NUMERO_COL);
        this.Columns[GFunctions.USUARIOS_UNINEG_COL].ExtendedProperties.Add(GFunctions.GLOType_Future, GFunctions.USUARIOS_NUMERO_COL);
    }
}
