/*
 * Mirrors one record as typed properties over a one-row table whose schema the constructor builds.
 * The base is first set up with the environment, then Nueva names the table, adds eight columns
 * with captions, length limits and null rules, sets a three-column primary key and tags two
 * columns with extended properties. SetTable copies the properties into one fresh row, and
 * SetProperty copies a row, or that single row, back into the properties, so the two are inverse
 * steps over the same column names. Nueva must run before either, because both index columns by
 * name.
 */
using SylaVel;
using System.Data;
using System;
using Comunes;
using BE_Queries;
using EntornoEntorno=SylaVel.Entorno;


public class DETPLANESFAC : Tabla
{

	#region "vba converted variables"

public int CTACTE_ { get; set; }
public string CODART_ { get; set; }
public decimal CANTID_ { get; set; }
public decimal MONTO_ { get; set; }
public DateTime FECVEN_ { get; set; }
public short PARADO_ { get; set; }
public string CONCEP_ { get; set; }
public short FACSOL_ { get; set; }

	#endregion

	#region Métodos

	public override void SetTable()
	{
		// Clearing first keeps the table at exactly one row, so Rows.Add never meets an earlier
		// row with the same CTACTE_, CODART_ and CONCEP_ key.
		Rows.Clear();
		DataRow row0 = NewRow();

		row0[mid.fldCTACTE_] = this.CTACTE_;
		// The limit of 20 matches the MaxLength that Nueva gives this column, and ADO.NET rejects
		// a longer string in a column that has a MaxLength.
		row0[mid.fldCODART_] = FuncionesComunes.Left(this.CODART_, 20);
		row0[mid.fldCANTID_] = this.CANTID_;
		row0[mid.fldMONTO_] = this.MONTO_;
		// If FECVEN_ was never set it is DateTime.MinValue, and that value is written as it is.
		row0[mid.fldFECVEN_] = this.FECVEN_;
		row0[mid.fldPARADO_] = this.PARADO_;
		row0[mid.fldCONCEP_] = FuncionesComunes.Left(this.CONCEP_, 250);
		row0[mid.fldFACSOL_] = this.FACSOL_;
		Rows.Add(row0);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
            // A null argument means reading back the row SetTable wrote; on an empty table Rows[0]
            // throws, and the catch then leaves every property unchanged.
            if (r == null) r = Rows[0];

			this.CTACTE_ = FuncionesComunes.NNInt32(r[mid.fldCTACTE_]);
            this.CODART_ = FuncionesComunes.NNString(r[mid.fldCODART_]);
            this.CANTID_ = FuncionesComunes.NNDecimal(r[mid.fldCANTID_]);
            this.MONTO_ = FuncionesComunes.NNDecimal(r[mid.fldMONTO_]);
            this.FECVEN_ = FuncionesComunes.NNDateTime(r[mid.fldFECVEN_]);
            this.PARADO_ = FuncionesComunes.NNInt16(r[mid.fldPARADO_]);
            this.CONCEP_ = FuncionesComunes.NNString(r[mid.fldCONCEP_]);
            this.FACSOL_ = FuncionesComunes.NNInt16(r[mid.fldFACSOL_]);
		}
		catch (Exception ex)
		{
		}
	}
    #endregion

	#region "vba converted Constructor"

	#region "Constructor"

	public DETPLANESFAC(EntornoEntorno ENr) : base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
        this.TableName = mid.TblDETPLANESFAC;

        //Clave del Registro
        DataColumn Column;
        Column = Columns.Add(mid.fldCTACTE_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescCTACTE_;
        Column.AllowDBNull = false;
        //Referencia
        Column = Columns.Add(mid.fldCODART_, System.Type.GetType(mid.MSGString));
        Column.Caption = mid.tpNroPresuProvDescrip_;
        Column.MaxLength = 20;
        // Seeding from mid.VACIO gives this non-null key column a starting value before any caller
        // sets CODART_.
        this.CODART_ = mid.VACIO;
        Column.AllowDBNull = false;
        //Datos del Registro
        Column = Columns.Add(mid.fldCANTID_, System.Type.GetType(mid.MSGNumeric));
        Column.Caption = mid.tpDescCANTID_;
        Column = Columns.Add(mid.fldMONTO_, System.Type.GetType(mid.MSGNumeric));
        Column.Caption = mid.tpDescMONTO_;
        Column = Columns.Add(mid.fldFECVEN_, System.Type.GetType(mid.MSGDatetime));
        Column.Caption = mid.tpFechFECVEN_;
        Column = Columns.Add(mid.fldPARADO_, System.Type.GetType(mid.MSGByte));
        Column.Caption = mid.tpDescPARADO_;
        Column = Columns.Add(mid.fldCONCEP_, System.Type.GetType(mid.MSGString));
        Column.Caption = mid.tpDescCONCEP_;
        Column.MaxLength = 250;
        this.CONCEP_ = mid.VACIO;
        Column.AllowDBNull = false;
        Column = Columns.Add(mid.fldFACSOL_, System.Type.GetType(mid.MSGByte));
        Column.Caption = mid.tpDescFACSOL_;
        //Columna de PrimaryKey
        DataColumn[] Keys = new DataColumn[3];
        // Assigning PrimaryKey also makes the key columns non-null, so the 250-character CONCEP_
        // text is part of row identity along with CTACTE_ and CODART_.
        Keys[0] = Columns[mid.fldCTACTE_];
        Keys[1] = Columns[mid.fldCODART_];
        Keys[2] = Columns[mid.fldCONCEP_];
        this.PrimaryKey = Keys;

        ////Propiedades de campos
        this.Columns[mid.fldCODART_].ExtendedProperties.Add(Flags.CampoCopiaDesde, mid.fldCODIGO_);
        this.Columns[mid.fldCTACTE_].ExtendedProperties.Add(mid.relCTACTE_, mid.fldNUMINT_);
	}

	#endregion

}

#endregion
