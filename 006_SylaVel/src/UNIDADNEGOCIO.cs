/*
 * Maps one record of four fields to a single-row table keyed by a 16-bit number. The constructor
 * builds the columns through Nueva, which marks all four non-null and tags two of them with
 * metadata. SetTable writes the properties into a fresh row after clearing the table. SetProperty
 * reads a row back and uses the first row when none is given.
 */
using System;
using System.Data;
using System.Data.SqlTypes;
using SylaVel;
using Comunes;
using Newtonsoft.Json;
using BE_Queries;

public partial class UNIDADNEGOCIO : Tabla
{
    public Int16 NUMERO_ { get; set; }
    public String NOMBRE_ { get; set; }
    public Int16 EMPRES_ { get; set; }
    public String CTACOS_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow row = NewRow();
        row[GFunctions.UNIDADNEGOCIO_NUMERO_COL] = this.NUMERO_;
        // The limits of 40 and 12 given to Left equal the MaxLength values set in Nueva for these
        // two columns.
        row[GFunctions.UNIDADNEGOCIO_NOMBRE_COL] = this.NOMBRE_.Left(40);
        row[GFunctions.UNIDADNEGOCIO_EMPRES_COL] = this.EMPRES_;
        row[GFunctions.UNIDADNEGOCIO_CTACOS_COL] = this.CTACOS_.Left(12);
        Rows.Add(row);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // An empty table makes Rows[0] throw; the catch swallows it and leaves all four
            // properties unchanged.
            if (r == null) r = Rows[0];
            this.NUMERO_ = r[GFunctions.UNIDADNEGOCIO_NUMERO_COL].NNInt16();
            this.NOMBRE_ = r[GFunctions.UNIDADNEGOCIO_NOMBRE_COL].NNString();
            this.EMPRES_ = r[GFunctions.UNIDADNEGOCIO_EMPRES_COL].NNInt16();
            this.CTACOS_ = r[GFunctions.UNIDADNEGOCIO_CTACOS_COL].NNString();
        }
        catch (Exception)
        {
        }
    }

    public UNIDADNEGOCIO(Entorno ENr)
        : base(ENr)
    {
        this.Nueva();
        return;
    }

    private void Nueva()
    {
        this.TableName = GFunctions.STRUC_UNIDADNEGOCIO;
        DataColumn c = this.Columns.Add(GFunctions.UNIDADNEGOCIO_NUMERO_COL, System.Type.GetType("System.Int16"));
        c.Caption = GFunctions.UNIDADNEGOCIO_NUMERO_CAP;
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.UNIDADNEGOCIO_NOMBRE_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.UNIDADNEGOCIO_NOMBRE_CAP;
        c.MaxLength = 40;
        NOMBRE_ = GFunctions.GLOType_String;
        // c still refers to the name column here, so this marks the name as non-null. The same
        // applies to the line after CTACOS_ below, which marks the CTACOS column.
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.UNIDADNEGOCIO_EMPRES_COL, System.Type.GetType("System.Int16"));
        c.Caption = GFunctions.UNIDADNEGOCIO_EMPRES_CAP;
        c.AllowDBNull = false;
        c = Columns.Add(GFunctions.UNIDADNEGOCIO_CTACOS_COL, System.Type.GetType("System.String"));
        c.Caption = GFunctions.UNIDADNEGOCIO_CTACOS_CAP;
        c.MaxLength = 12;
        CTACOS_ = GFunctions.GLOType_String;
        c.AllowDBNull = false;
        DataColumn[] lst = new DataColumn[1];
        lst[0] = this.Columns[GFunctions.UNIDADNEGOCIO_NUMERO_COL];
        this.PrimaryKey = lst;
        // The CTACOS column's Master tag holds STRUC_CUENTAS, a STRUC_ constant like those used
        // for TableName. The EMPRES column's Related tag holds this table's number column name. So
        // one tag refers to a table and the other to a column.
        this.Columns[GFunctions.UNIDADNEGOCIO_CTACOS_COL].ExtendedProperties.Add(GFunctions.GLOType_Master, GFunctions.STRUC_CUENTAS);
        this.Columns[GFunctions.UNIDADNEGOCIO_EMPRES_COL].ExtendedProperties.Add(GFunctions.GLOType_Related, GFunctions.UNIDADNEGOCIO_NUMERO_COL);
    }
}
