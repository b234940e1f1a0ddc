/*
 * Holds a three-column table, the NUMINT_ key, a required NOMBRE_ of up to 100 characters and a
 * required EXPORT_ flag, mirrored by three properties. The constructor builds the schema. SetTable
 * replaces all rows with one row from the properties, and SetProperty reads a row back.
 */
using SylaVel;
using Comunes;
using System;
using System.Data;
 
 
 

public class ARCHIVOS_TRANSAC_TIPOS : Tabla
{
	#region PROPIEDADES
	
	public int					NUMINT_			{get; set;}
	public string				NOMBRE_			{get; set;}
	public bool					EXPORT_			{get; set;}
	#endregion
	#region METODOS SOBREESCRITOS
	public override void SetTable()
	{
		Rows.Clear();
		DataRow dr = NewRow();
		dr["NUMINT_"]			= this.NUMINT_;
		dr["NOMBRE_"]			= FuncionesComunes.Left(this.NOMBRE_,100);
		// EXPORT_ is a bool property, so if it was never set the row gets false.
		dr["EXPORT_"]			= this.EXPORT_;
		Rows.Add(dr);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// A null row means the first row. Exceptions are swallowed, so an empty table leaves
			// every property unchanged.
			if (r == null) r = this.Rows[0];
			this.NUMINT_			= FuncionesComunes.NNInt32(r["NUMINT_"]);
			this.NOMBRE_			= FuncionesComunes.NNString(r["NOMBRE_"]);
			this.EXPORT_			= FuncionesComunes.NNBoolean(r["EXPORT_"]);
		}
		catch (Exception){}
	}
	#endregion
	#region CONSTRUCTORES
	public ARCHIVOS_TRANSAC_TIPOS(Entorno ENr) : base(ENr)
	{
		Nueva();
	}
	private void Nueva()
	{
		TableName	= TABLAS.ARCHIVOS_TRANSAC_TIPOS;
		DataColumn	Col;
		Col					= Columns.Add("NUMINT_", System.Type.GetType(C.INT32));
		Col.Caption			= L.NUMERO;
		Col.AllowDBNull		=false;
		Col					= Columns.Add("NOMBRE_", System.Type.GetType(C.STRING));
		Col.Caption			= L.NOMBRE;
		Col.MaxLength		= 100;
		this.NOMBRE_		= FS;
		Col.AllowDBNull		=false;
		Col					= Columns.Add("EXPORT_", System.Type.GetType(C.BOOLEAN));
		Col.Caption			= L.EXPORT;
		Col.AllowDBNull		=false;
		DataColumn[] _0		= { Columns["NUMINT_"] };
		PrimaryKey			= _0;
	}
	#endregion
}
