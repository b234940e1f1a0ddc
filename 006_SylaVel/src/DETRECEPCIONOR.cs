/*
 * Holds two integer fields, a 40-character name, a short flag and a 250-character description as
 * properties over a one-row table. The table has NUMERO_ as its only key. Nueva builds the schema
 * during construction, and SetTable and SetProperty copy values in opposite directions between the
 * properties and the single row.
 */
using SylaVel;
using System.Data;
using System;
using Comunes;
using BE_Queries;
using EntornoEntorno=SylaVel.Entorno;


public class DETRECEPCIONOR : Tabla
{

	#region "vba converted variables"

public int NUMERO_ { get; set; }
public int ORDREP_ { get; set; }
public string NOMBRE_ { get; set; }
public short CHEKEA_ { get; set; }
public string DESCRI_ { get; set; }

	#endregion

	#region Métodos

	public override void SetTable()
	{
		// The table holds one row at a time, so the NUMERO_ key never repeats.
		Rows.Clear();
		DataRow row0 = NewRow();

		row0[mid.fldNUMERO_] = this.NUMERO_;
		row0[mid.fldORDREP_] = this.ORDREP_;
		// The limits of 40 and 250 on the next lines match the MaxLength values Nueva sets on
		// NOMBRE_ and DESCRI_.
		row0[mid.fldNOMBRE_] = FuncionesComunes.Left(this.NOMBRE_, 40);
		row0[mid.fldCHEKEA_] = this.CHEKEA_;
		row0[mid.fldDESCRI_] = FuncionesComunes.Left(this.DESCRI_, 250);
		Rows.Add(row0);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
            // Null selects the row SetTable wrote; with no rows the exception is swallowed and no
            // property changes.
            if (r == null) r = Rows[0];

			this.NUMERO_ = FuncionesComunes.NNInt32(r[mid.fldNUMERO_]);
            this.ORDREP_ = FuncionesComunes.NNInt32(r[mid.fldORDREP_]);
            this.NOMBRE_ = FuncionesComunes.NNString(r[mid.fldNOMBRE_]);
            this.CHEKEA_ = FuncionesComunes.NNInt16(r[mid.fldCHEKEA_]);
            this.DESCRI_ = FuncionesComunes.NNString(r[mid.fldDESCRI_]);
		}
		catch (Exception ex)
		{
		}
	}
    #endregion

	#region "vba converted Constructor"

	#region "Constructor"

	public DETRECEPCIONOR(EntornoEntorno ENr) : base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
        this.TableName = mid.TblDETRECEPCIONOR;

        //Clave del Registro
        DataColumn Column;
        Column = Columns.Add(mid.fldNUMERO_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescNUMERO_;
        // NUMERO_ is the only column marked non-null here; the PrimaryKey assignment below would
        // also enforce it.
        Column.AllowDBNull = false;
        //Referencia
        Column = Columns.Add(mid.fldORDREP_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescORDREP_;
        //Datos del Registro
        Column = Columns.Add(mid.fldNOMBRE_, System.Type.GetType(mid.MSGString));
        Column.Caption = mid.tpDescRECEPCIONOR_;
        Column.MaxLength = 40;
        // NOMBRE_ and DESCRI_ start from mid.VACIO before any caller sets them.
        this.NOMBRE_ = mid.VACIO;
        Column = Columns.Add(mid.fldCHEKEA_, System.Type.GetType(mid.MSGByte));
        Column.Caption = mid.tpTipoRECEPCIONOR_;
        Column = Columns.Add(mid.fldDESCRI_, System.Type.GetType(mid.MSGString));
        Column.Caption = mid.tpDescCasidaRECEPCIONOR_;
        Column.MaxLength = 250;
        this.DESCRI_ = mid.VACIO;
         //Columna de PrimaryKey
        DataColumn[] Keys = new DataColumn[1];
        Keys[0] = Columns[mid.fldNUMERO_];
        this.PrimaryKey = Keys;

        ////Propiedades de campos
        this.Columns[mid.fldORDREP_].ExtendedProperties.Add( mid.relORDREP_, mid.fldNUMERO_);
	}

	#endregion

}

#endregion
