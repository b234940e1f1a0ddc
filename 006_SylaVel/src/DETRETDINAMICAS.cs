/*
 * Holds one record of seven fields as properties over a one-row table keyed by NUMERO_. Nueva
 * builds the schema during construction: five columns are marked non-null, FORMUL_ may hold up to
 * 10240 characters and COMPRO_ up to 3. SetTable writes the properties into one fresh row, and
 * SetProperty reads them back. ORDEN_ has no column of its own and is stored in the fldITEM_
 * column, so both methods must keep that pairing.
 */
using SylaVel;
using System.Data;
using System;
using Comunes;
using BE_Queries;
using EntornoEntorno=SylaVel.Entorno;


public class DETRETDINAMICAS : Tabla
{

	#region "vba converted variables"

public int NUMERO_ { get; set; }
public string CODIGO_ { get; set; }
public short ORDEN_ { get; set; }
public short TIPO_ { get; set; }
public string FORMUL_ { get; set; }
public string COMPRO_ { get; set; }
public short IMPRIM_ { get; set; }

	#endregion

	#region Métodos

	public override void SetTable()
	{
		// Clearing keeps a single row, so the NUMERO_ key never collides.
		Rows.Clear();
		DataRow row0 = NewRow();

		row0[mid.fldNUMERO_] = this.NUMERO_;
		row0[mid.fldCODIGO_] = FuncionesComunes.Left(this.CODIGO_, 20);
		// The ORDEN_ property goes into the fldITEM_ column, and SetProperty reads it back from
		// the same column.
		row0[mid.fldITEM_] = this.ORDEN_;
		row0[mid.fldTIPO_] = this.TIPO_;
		// The limits 10240 and 3 match the MaxLength values Nueva sets on FORMUL_ and COMPRO_.
		row0[mid.fldFORMUL_] = FuncionesComunes.Left(this.FORMUL_, 10240);
		row0[mid.fldCOMPRO_] = FuncionesComunes.Left(this.COMPRO_, 3);
		row0[mid.fldIMPRIM_] = this.IMPRIM_;
		Rows.Add(row0);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
            // Null falls back to the single row; an empty table throws here and the catch leaves
            // all properties unchanged.
            if (r == null) r = Rows[0];

			this.NUMERO_ = FuncionesComunes.NNInt32(r[mid.fldNUMERO_]);
            this.CODIGO_ = FuncionesComunes.NNString(r[mid.fldCODIGO_]);
            this.ORDEN_ = FuncionesComunes.NNInt16(r[mid.fldITEM_]);
            this.TIPO_ = FuncionesComunes.NNInt16(r[mid.fldTIPO_]);
            this.FORMUL_ = FuncionesComunes.NNString(r[mid.fldFORMUL_]);
            this.COMPRO_ = FuncionesComunes.NNString(r[mid.fldCOMPRO_]);
            this.IMPRIM_ = FuncionesComunes.NNInt16(r[mid.fldIMPRIM_]);
		}
		catch (Exception ex)
		{
		}
	}
    #endregion

	#region "vba converted Constructor"

	#region "Constructor"

	public DETRETDINAMICAS(EntornoEntorno ENr) : base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{
        this.TableName = mid.TblDETRETDINAMICAS;

        //Clave del Registro
        DataColumn Column;
        Column = Columns.Add(mid.fldNUMERO_, System.Type.GetType(mid.MSGLongInteger));
        Column.Caption = mid.tpDescNUMERO_;
        Column.AllowDBNull = false;
        // This "-1" entry is column metadata stored under the CampoPrimaryKey flag; the actual key
        // is set by the PrimaryKey assignment below.
        Columns[mid.fldNUMERO_].ExtendedProperties.Add(Flags.CampoPrimaryKey, "-1");
        //Referencia
        Column = Columns.Add(mid.fldCODIGO_, System.Type.GetType(mid.MSGString));
        Column.Caption = mid.tpNroPresuProvDescrip_;
        Column.MaxLength = 20;
        this.CODIGO_ = mid.VACIO;
        Column.AllowDBNull = false;
        Column = Columns.Add(mid.fldITEM_, System.Type.GetType(mid.MSGByte));
        Column.Caption = mid.tpNroOrd2PresuProv_Descrip_;
        // NUMERO_, CODIGO_, fldITEM_, TIPO_ and COMPRO_ are non-null; the numeric ones always get
        // a value from their properties, and the two strings are seeded from mid.VACIO.
        Column.AllowDBNull = false;
        Column = Columns.Add(mid.fldTIPO_, System.Type.GetType(mid.MSGByte));
        Column.Caption = mid.tpTipoRetenDinam_;
        Column.AllowDBNull = false;
        Column = Columns.Add(mid.fldFORMUL_, System.Type.GetType(mid.MSGString));
        Column.Caption = mid.tpFormulRetenDinam_;
        Column.MaxLength = 10240;
        this.FORMUL_ = mid.VACIO;
        Column = Columns.Add(mid.fldCOMPRO_, System.Type.GetType(mid.MSGString));
        Column.Caption = mid.tpComproRetenDinam_;
        Column.MaxLength = 3;
        this.COMPRO_ = mid.VACIO;
        Column.AllowDBNull = false;
        //Datos del Registro
        Column = Columns.Add(mid.fldIMPRIM_, System.Type.GetType(mid.MSGByte));
        Column.Caption = mid.tpNombreRubrosPresu_;
        //Columna de PrimaryKey
        DataColumn[] Keys = new DataColumn[1];
        Keys[0] = Columns[mid.fldNUMERO_];
        // NUMERO_ is the only key, so CODIGO_ and fldITEM_, though non-null, may repeat across
        // rows.
        this.PrimaryKey = Keys;

        ////Propiedades de campos
        this.Columns[mid.fldCODIGO_].ExtendedProperties.Add( mid.relCODIGO_, mid.fldCODIGO_);
        this.Columns[mid.fldCOMPRO_].ExtendedProperties.Add( mid.relCOMPRO_, mid.fldCODIGO_);
        this.Columns[mid.fldTIPO_].ExtendedProperties.Add( Flags.CampoProgNro, mid.fldNUMERO_);
	}

	#endregion

}

#endregion
