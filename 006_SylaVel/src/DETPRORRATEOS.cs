/*
 * Holds an integer key, a pair of dates, an account text, a short code and a decimal as properties
 * over a one-row table. Nueva builds the table during construction, with NUMINT_ as the only key.
 * SetTable writes the properties into one fresh row, and SetProperty reads a given row, or that
 * row, back into them.
 */
using SylaVel;
using System.Data;
using System;
using Comunes;
using BE_Queries;
using EntornoEntorno=SylaVel.Entorno;


public class DETPRORRATEOS : Tabla
{

	#region "vba converted variables"

public int NUMINT_ { get; set; }
public DateTime FECDES_ { get; set; }
public DateTime FECHAS_ { get; set; }
public string CUENTA_ { get; set; }
public short CENCOS_ { get; set; }
public decimal PORCEN_ { get; set; }

	#endregion

	#region Métodos

	public override void SetTable()
	{
		// Clearing first guarantees the single row added below is the only one, so the NUMINT_ key
		// cannot be duplicated.
		Rows.Clear();
		DataRow row0 = NewRow();

		row0[mid.fldNUMINT_] = this.NUMINT_;
		// Unset DateTime properties are DateTime.MinValue, and both dates are written as they are.
		row0[mid.fldFECDES_] = this.FECDES_;
		row0[mid.fldFECHAS_] = this.FECHAS_;
		// The limit of 12 matches CUENTA_'s MaxLength set in Nueva; a longer string would be
		// rejected by the column.
		row0[mid.fldCUENTA_] = FuncionesComunes.Left(this.CUENTA_, 12);
		row0[mid.fldCENCOS_] = this.CENCOS_;
		row0[mid.fldPORCEN_] = this.PORCEN_;
		Rows.Add(row0);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
            // Without an argument the row SetTable wrote is used; an empty table makes Rows[0]
            // throw and the catch skips every assignment.
            if (r == null) r = Rows[0];

			this.NUMINT_ = FuncionesComunes.NNInt32(r[mid.fldNUMINT_]);
            this.FECDES_ = FuncionesComunes.NNDateTime(r[mid.fldFECDES_]);
            this.FECHAS_ = FuncionesComunes.NNDateTime(r[mid.fldFECHAS_]);
            this.CUENTA_ = FuncionesComunes.NNString(r[mid.fldCUENTA_]);
            this.CENCOS_ = FuncionesComunes.NNInt16(r[mid.fldCENCOS_]);
            this.PORCEN_ = FuncionesComunes.NNDecimal(r[mid.fldPORCEN_]);
		}
		catch (Exception ex)
		{
		}
	}
    #endregion

	#region "vba converted Constructor"

	#region "Constructor"

	public DETPRORRATEOS(EntornoEntorno ENr) : base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
        this.TableName = mid.TblDETPRORRATEOS;

        //Clave del Registro
        DataColumn Column;
        Column = Columns.Add(mid.fldNUMINT_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescNUMINT_;
        Column.AllowDBNull = false;
        //Referencia
        Column = Columns.Add(mid.fldFECDES_, System.Type.GetType(mid.MSGDatetime));
        Column.Caption = mid.tpFechFECDES_;
        Column = Columns.Add(mid.fldFECHAS_, System.Type.GetType(mid.MSGDatetime));
        Column.Caption = mid.tpFechFECHAS_;
        Column = Columns.Add(mid.fldCUENTA_, System.Type.GetType(mid.MSGString));
        Column.Caption = mid.tpDescCUENTA_;
        Column.MaxLength = 12;
        // CUENTA_ starts from mid.VACIO before the caller assigns it.
        this.CUENTA_ = mid.VACIO;
        Column = Columns.Add(mid.fldCENCOS_, System.Type.GetType(mid.MSGByte));
        Column.Caption = mid.tpDescCENCOS_;
        //Datos del Registro
        Column = Columns.Add(mid.fldPORCEN_, System.Type.GetType(mid.MSGNumeric));
        Column.Caption = mid.tpDescPORCEN_;
        //Columna de PrimaryKey
        DataColumn[] Keys = new DataColumn[1];
        Keys[0] = Columns[mid.fldNUMINT_];
        this.PrimaryKey = Keys;

        ////Propiedades de campos
        this.Columns[mid.fldCENCOS_].ExtendedProperties.Add( mid.relCENCOS_, mid.fldNUMERO_);
        this.Columns[mid.fldCUENTA_].ExtendedProperties.Add( Flags.CampoNombre, mid.fldCUENTA_);
	}

	#endregion

}

#endregion
