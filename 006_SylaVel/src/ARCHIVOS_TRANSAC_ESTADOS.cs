/*
 * Holds a two-column table, the NUMINT_ key and a required NOMBRE_ of up to 100 characters,
 * mirrored by two properties. The constructor builds the schema. SetTable replaces all rows with
 * one row built from the properties, and SetProperty reads a row back.
 */
using SylaVel;
using Comunes;
using System;
using System.Data;
 
 
 

public class ARCHIVOS_TRANSAC_ESTADOS : Tabla
{
	#region PROPIEDADES
	
	public int					NUMINT_			{get; set;}
	public string				NOMBRE_			{get; set;}
	#endregion
	#region METODOS SOBREESCRITOS
	public override void SetTable()
	{
		Rows.Clear();
		DataRow dr = NewRow();
		dr["NUMINT_"]			= this.NUMINT_;
		dr["NOMBRE_"]			= FuncionesComunes.Left(this.NOMBRE_,100);
		Rows.Add(dr);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// With r null the first row is read. If the table is empty, the exception is caught
			// and both properties keep their values.
			if (r == null) r = this.Rows[0];
			this.NUMINT_			= FuncionesComunes.NNInt32(r["NUMINT_"]);
			this.NOMBRE_			= FuncionesComunes.NNString(r["NOMBRE_"]);
		}
		catch (Exception){}
	}
	#endregion
	#region CONSTRUCTORES
	public ARCHIVOS_TRANSAC_ESTADOS(Entorno ENr) : base(ENr)
	{
		Nueva();
	}
	private void Nueva()
	{
		TableName	= TABLAS.ARCHIVOS_TRANSAC_ESTADOS;
		DataColumn	Col;
		Col					= Columns.Add("NUMINT_", System.Type.GetType(C.INT32));
		Col.Caption			= L.NUMERO;
		Col.AllowDBNull		=false;
		Col					= Columns.Add("NOMBRE_", System.Type.GetType(C.STRING));
		Col.Caption			= L.NOMBRE;
		Col.MaxLength		= 100;
		this.NOMBRE_		= FS;
		Col.AllowDBNull		=false;
		DataColumn[] _0		= { Columns["NUMINT_"] };
		PrimaryKey			= _0;
	}
	#endregion
}
