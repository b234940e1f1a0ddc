/*
 * Keeps a pair of integers, DETPLA_ and DETNOC_, as properties over a one-row table that Nueva
 * builds during construction. SetTable writes both into one fresh row and SetProperty reads them
 * back, either from a given row or from that single row.
 */
using SylaVel;
using System.Data;
using System;
using Comunes;
using BE_Queries;
using EntornoEntorno=SylaVel.Entorno;


public class DETPLANESXNOCON : Tabla
{

	#region "vba converted variables"

public int DETPLA_ { get; set; }
public int DETNOC_ { get; set; }

	#endregion

	#region Métodos

	public override void SetTable()
	{
		// Clearing first keeps one row, so the two-column key cannot clash when the row is added.
		Rows.Clear();
		DataRow row0 = NewRow();

		row0[mid.fldDETPLA_] = this.DETPLA_;
		row0[mid.fldDETNOC_] = this.DETNOC_;
		Rows.Add(row0);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
            // Null means the row SetTable wrote; on an empty table Rows[0] throws and the catch
            // leaves both properties unchanged.
            if (r == null) r = Rows[0];

			this.DETPLA_ = FuncionesComunes.NNInt32(r[mid.fldDETPLA_]);
            this.DETNOC_ = FuncionesComunes.NNInt32(r[mid.fldDETNOC_]);
		}
		catch (Exception ex)
		{
		}
	}
    #endregion

	#region "vba converted Constructor"

	#region "Constructor"

	public DETPLANESXNOCON(EntornoEntorno ENr) : base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
        this.TableName = mid.TblDETPLANESXNOCON;

        //Clave del Registro
        DataColumn Column;
        Column = Columns.Add(mid.fldDETPLA_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescDETPLA_;
        Column.AllowDBNull = false;
        //Referencia
        Column = Columns.Add(mid.fldDETNOC_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescDETNOC_;
        Column.AllowDBNull = false;
         //Columna de PrimaryKey
        DataColumn[] Keys = new DataColumn[2];
        Keys[0] = Columns[mid.fldDETPLA_];
        Keys[1] = Columns[mid.fldDETNOC_];
        this.PrimaryKey = Keys;

        ////Propiedades de campos
        this.Columns[mid.fldDETNOC_].ExtendedProperties.Add( mid.relDETNOC_, mid.fldNUMINT_);
        this.Columns[mid.fldDETPLA_].ExtendedProperties.Add( Flags.CampoIndepend, mid.fldNUMINT_);
	}

	#endregion

}

#endregion
