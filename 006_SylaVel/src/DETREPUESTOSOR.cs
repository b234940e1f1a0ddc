/*
 * Holds one record of integers, an article code, a decimal price and a name text as properties
 * over a one-row table keyed by NUMERO_. Nueva builds the six columns during construction, with
 * length limits of 20 and 250 on the two strings. SetTable writes every property into one fresh
 * row, and SetProperty reads each column back through the NN helpers.
 */
using SylaVel;
using System.Data;
using System;
using Comunes;
using BE_Queries;
using EntornoEntorno=SylaVel.Entorno;


public class DETREPUESTOSOR : Tabla
{

	#region "vba converted variables"

public int NUMERO_ { get; set; }
public int ORDREP_ { get; set; }
public int CANTID_ { get; set; }
public string ARTICU_ { get; set; }
public decimal PRECIO_ { get; set; }
public string NOMART_ { get; set; }

	#endregion

	#region Métodos

	public override void SetTable()
	{
		// The table is cleared first so it never holds more than one row.
		Rows.Clear();
		DataRow row0 = NewRow();

		row0[mid.fldNUMERO_] = this.NUMERO_;
		row0[mid.fldORDREP_] = this.ORDREP_;
		row0[mid.fldCANTID_] = this.CANTID_;
		// The limit of 20 here and 250 two lines down match the MaxLength values on ARTICU_ and
		// NOMART_; longer text would make the column reject the value.
		row0[mid.fldARTICU_] = FuncionesComunes.Left(this.ARTICU_, 20);
		row0[mid.fldPRECIO_] = this.PRECIO_;
		row0[mid.fldNOMART_] = FuncionesComunes.Left(this.NOMART_, 250);
		Rows.Add(row0);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
            // A null row means the table's own row; if the table is empty, the exception from
            // Rows[0] is caught and nothing is assigned.
            if (r == null) r = Rows[0];

			this.NUMERO_ = FuncionesComunes.NNInt32(r[mid.fldNUMERO_]);
            this.ORDREP_ = FuncionesComunes.NNInt32(r[mid.fldORDREP_]);
            this.CANTID_ = FuncionesComunes.NNInt32(r[mid.fldCANTID_]);
            this.ARTICU_ = FuncionesComunes.NNString(r[mid.fldARTICU_]);
            this.PRECIO_ = FuncionesComunes.NNDecimal(r[mid.fldPRECIO_]);
            this.NOMART_ = FuncionesComunes.NNString(r[mid.fldNOMART_]);
		}
		catch (Exception ex)
		{
		}
	}
    #endregion

	#region "vba converted Constructor"

	#region "Constructor"

	public DETREPUESTOSOR(EntornoEntorno ENr) : base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
        this.TableName = mid.TblDETREPUESTOSOR;

        //Clave del Registro
        DataColumn Column;
        Column = Columns.Add(mid.fldNUMERO_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescNUMERO_;
        Column.AllowDBNull = false;
        //Referencia
        Column = Columns.Add(mid.fldORDREP_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescORDREP_;
        Column = Columns.Add(mid.fldCANTID_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescCANTID_;
        Column = Columns.Add(mid.fldARTICU_, System.Type.GetType(mid.MSGString));
        Column.Caption = mid.tpDescArticuREPUESTOSOR_;
        Column.MaxLength = 20;
        // ARTICU_ and NOMART_ start from mid.VACIO, so SetTable has a starting value for them
        // before the caller fills them in.
        this.ARTICU_ = mid.VACIO;
        //Datos del Registro
        Column = Columns.Add(mid.fldPRECIO_, System.Type.GetType(mid.MSGNumeric));
        Column.Caption = mid.tpPrecioREPUESTOSOR_;
        Column = Columns.Add(mid.fldNOMART_, System.Type.GetType(mid.MSGString));
        Column.Caption = mid.tpDescNombRepuestoREPUESTOSOR_;
        Column.MaxLength = 250;
        this.NOMART_ = mid.VACIO;
         //Columna de PrimaryKey
        DataColumn[] Keys = new DataColumn[1];
        // NUMERO_ alone is the key, so it must be unique and non-null.
        Keys[0] = Columns[mid.fldNUMERO_];
        this.PrimaryKey = Keys;

        ////Propiedades de campos
        this.Columns[mid.fldARTICU_].ExtendedProperties.Add( Flags.CampoCopiaDesde , mid.fldCODIGO_);
        this.Columns[mid.fldORDREP_].ExtendedProperties.Add( mid.relORDREP_, mid.fldNUMERO_);
	}

	#endregion

}

#endregion
