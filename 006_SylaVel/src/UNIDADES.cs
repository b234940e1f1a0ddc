/*
 * Maps one record of three fields, a 16-bit number, a name and a 16-bit value, to a single-row
 * table. The constructor creates the three columns and the number primary key through Nueva.
 * SetTable and SetProperty then copy values between the properties and that row, as in the other
 * table classes.
 */
using System;
using System.Data;
using System.Data.SqlTypes;
using SylaVel;
using Comunes;
using Newtonsoft.Json;
using BE_Queries;

public class UNIDADES : Tabla
{
    public Int16 NUMERO_ { get; set; }
    public String NOMBRE_ { get; set; }
    public Int16 REGIVA_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow row = NewRow();
        row[GFunctions.UNIDADES_NUMERO_COL] = this.NUMERO_;
        // The limit of 40 given to Left matches the name column's MaxLength in Nueva; raising one
        // without the other makes the assignment throw.
        row[GFunctions.UNIDADES_NOMBRE_COL] = this.NOMBRE_.Left(40);
        row[GFunctions.UNIDADES_REGIVA_COL] = this.REGIVA_;
        Rows.Add(row);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // An empty table makes Rows[0] throw, and the catch leaves all three properties as
            // they were.
            if (r == null) r = Rows[0];
            this.NUMERO_ = r[GFunctions.UNIDADES_NUMERO_COL].NNInt16();
            this.NOMBRE_ = r[GFunctions.UNIDADES_NOMBRE_COL].NNString();
            this.REGIVA_ = r[GFunctions.UNIDADES_REGIVA_COL].NNInt16();
        }
        catch (Exception)
        {
        }
    }

    public UNIDADES(Entorno ENr)
        : base(ENr)
    {
        this.Nueva();
        return;
    }

    private void Nueva()
    {
        this.TableName = GFunctions.STRUC_UNIDADES;
        DataColumn c = this.Columns.Add(GFunctions.UNIDADES_NUMERO_COL, System.Type.GetType("System.Int16"));
        c.Caption = GFunctions.UNIDADES_NUMERO_CAP;
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.UNIDADES_NOMBRE_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.UNIDADES_NOMBRE_CAP;
        c.MaxLength = 40;
        NOMBRE_ = GFunctions.GLOType_String;
        c = Columns.Add(GFunctions.UNIDADES_REGIVA_COL, System.Type.GetType("System.Int16"));
        c.Caption = GFunctions.UNIDADES_REGIVA_CAP;
        DataColumn[] lst = new DataColumn[1];
        lst[0] = this.Columns[GFunctions.UNIDADES_NUMERO_COL];
        this.PrimaryKey = lst;
    }
}
