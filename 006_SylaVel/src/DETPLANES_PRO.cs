/*
 * Holds eight numeric fields as properties over a one-row table whose schema Nueva builds after
 * the base constructor runs. NUMINT_ alone is the primary key and the only column marked non-null.
 * The other seven columns accept nulls, yet SetTable always writes a number into them because the
 * properties are value types. SetProperty reverses SetTable, reading each column through an NN
 * conversion helper.
 */
using SylaVel;
using System.Data;
using System;
using Comunes;
using BE_Queries;
using EntornoEntorno=SylaVel.Entorno;


public class DETPLANES_PRO : Tabla
{

	#region "vba converted variables"

public int NUMINT_ { get; set; }
public int NUMPLA_ { get; set; }
public int NUMPED_ { get; set; }
public decimal CANPLA_ { get; set; }
public decimal CANIFA_ { get; set; }
public short ESEXTE_ { get; set; }
public short NUMPRO_ { get; set; }
public int PROVEE_ { get; set; }

	#endregion

	#region Métodos

	public override void SetTable()
	{
		// The table is emptied so it holds a single row, and the NUMINT_ key cannot collide with a
		// row left from an earlier call.
		Rows.Clear();
		DataRow row0 = NewRow();

		row0[mid.fldNUMINT_] = this.NUMINT_;
		// NUMPLA_ and NUMPED_ allow nulls in the schema, but int properties cannot be null, so an
		// unset value goes in as 0 and never as DBNull.
		row0[mid.fldNUMPLA_] = this.NUMPLA_;
		row0[mid.fldNUMPED_] = this.NUMPED_;
		row0[mid.fldCANPLA_] = this.CANPLA_;
		row0[mid.fldCANIFA_] = this.CANIFA_;
		row0[mid.fldESEXTE_] = this.ESEXTE_;
		row0[mid.fldNUMPRO_] = this.NUMPRO_;
		row0[mid.fldPROVEE_] = this.PROVEE_;
		Rows.Add(row0);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
            // A null row falls back to the one SetTable wrote; if none exists, the exception is
            // caught and the properties keep their current values.
            if (r == null) r = Rows[0];

			this.NUMINT_ = FuncionesComunes.NNInt32(r[mid.fldNUMINT_]);
            this.NUMPLA_ = FuncionesComunes.NNInt32(r[mid.fldNUMPLA_]);
            this.NUMPED_ = FuncionesComunes.NNInt32(r[mid.fldNUMPED_]);
            this.CANPLA_ = FuncionesComunes.NNDecimal(r[mid.fldCANPLA_]);
            this.CANIFA_ = FuncionesComunes.NNDecimal(r[mid.fldCANIFA_]);
            this.ESEXTE_ = FuncionesComunes.NNInt16(r[mid.fldESEXTE_]);
            this.NUMPRO_ = FuncionesComunes.NNInt16(r[mid.fldNUMPRO_]);
            this.PROVEE_ = FuncionesComunes.NNInt32(r[mid.fldPROVEE_]);
		}
		catch (Exception ex)
		{
		}
	}
    #endregion

	#region "vba converted Constructor"

	#region "Constructor"

	public DETPLANES_PRO(EntornoEntorno ENr) : base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
        this.TableName = mid.TblDETPLANES_PRO;

        //Clave del Registro
        DataColumn Column;
        Column = Columns.Add(mid.fldNUMINT_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescNUMINT_;
        Column.AllowDBNull = false;
        //Referencia
        Column = Columns.Add(mid.fldNUMPLA_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescNUMPLA_;
        Column = Columns.Add(mid.fldNUMPED_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescNUMPED_;
        //Datos del Registro
        Column = Columns.Add(mid.fldCANPLA_, System.Type.GetType(mid.MSGNumeric));
        Column.Caption = mid.tpDescCANPLA_;
        Column = Columns.Add(mid.fldCANIFA_, System.Type.GetType(mid.MSGNumeric));
        Column.Caption = mid.tpDescCANIFA_;
        Column = Columns.Add(mid.fldESEXTE_, System.Type.GetType(mid.MSGByte));
        Column.Caption = mid.tpDescESEXTE_;
        Column = Columns.Add(mid.fldNUMPRO_, System.Type.GetType(mid.MSGByte));
        Column.Caption = mid.tpDescNUMPRO_;
        Column = Columns.Add(mid.fldPROVEE_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescPROVEE_LIB;
        //Columna de PrimaryKey
        DataColumn[] Keys = new DataColumn[1];
        // A single-column key makes NUMINT_ both unique and non-null, so it alone identifies the
        // row.
        Keys[0] = Columns[mid.fldNUMINT_];
        this.PrimaryKey = Keys;

        ////Propiedades de campos
        this.Columns[mid.fldNUMPED_].ExtendedProperties.Add( mid.relDETNOC_, mid.fldNUMINT_);
        this.Columns[mid.fldNUMPLA_].ExtendedProperties.Add( Flags.CampoGenNro, mid.fldNUMERO_);
        this.Columns[mid.fldNUMPRO_].ExtendedProperties.Add( mid.relNUMPRO_, mid.fldNUMERO_);
	}

	#endregion

}

#endregion
