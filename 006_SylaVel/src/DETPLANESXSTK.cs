/*
 * Keeps a pair of integers, DETPLA_ and DETSTK_, as properties over a one-row table whose two
 * columns form the primary key. Nueva builds the schema when the object is constructed. SetTable
 * and SetProperty then move the pair into and out of the single row.
 */
using SylaVel;
using System.Data;
using System;
using Comunes;
using BE_Queries;
using EntornoEntorno=SylaVel.Entorno;


public class DETPLANESXSTK : Tabla
{

	#region "vba converted variables"

public int DETPLA_ { get; set; }
public int DETSTK_ { get; set; }

	#endregion

	#region Métodos

	public override void SetTable()
	{
		// Both int properties default to 0, so even unset values satisfy the non-null key columns
		// when the row is added.
		Rows.Clear();
		DataRow row0 = NewRow();

		row0[mid.fldDETPLA_] = this.DETPLA_;
		row0[mid.fldDETSTK_] = this.DETSTK_;
		Rows.Add(row0);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
            // With no argument the row written by SetTable is read; if the table is empty, Rows[0]
            // throws and the catch leaves both properties as they were.
            if (r == null) r = Rows[0];

			this.DETPLA_ = FuncionesComunes.NNInt32(r[mid.fldDETPLA_]);
            this.DETSTK_ = FuncionesComunes.NNInt32(r[mid.fldDETSTK_]);
		}
		catch (Exception ex)
		{
		}
	}
    #endregion

	#region "vba converted Constructor"

	#region "Constructor"

	public DETPLANESXSTK(EntornoEntorno ENr) : base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
        this.TableName = mid.TblDETPLANESXSTK;

        //Clave del Registro
        DataColumn Column;
        Column = Columns.Add(mid.fldDETPLA_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescDETPLA_;
        Column.AllowDBNull = false;
        //Referencia
        Column = Columns.Add(mid.fldDETSTK_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescDETSTK_;
        Column.AllowDBNull = false;
         //Columna de PrimaryKey
        DataColumn[] Keys = new DataColumn[2];
        Keys[0] = Columns[mid.fldDETPLA_];
        Keys[1] = Columns[mid.fldDETSTK_];
        this.PrimaryKey = Keys;

        ////Propiedades de campos
        this.Columns[mid.fldDETPLA_].ExtendedProperties.Add( Flags.CampoIndepend, mid.fldNUMINT_);
        this.Columns[mid.fldDETSTK_].ExtendedProperties.Add( mid.relDETSTK_, mid.fldNUMERO_);
	}

	#endregion

}

#endregion
