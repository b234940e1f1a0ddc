/*
 * Keeps an eight-column table schema and a one-row buffer in step with a set of typed properties.
 * The constructor builds the columns, captions, length limits and NUMINT_ primary key through
 * Nueva and seeds the string properties with FS. SetTable copies the properties into a fresh row,
 * and SetProperty copies a row back into them. Set the properties before SetTable, and fill row 0
 * before calling SetProperty with null.
 */
using SylaVel;
using Comunes;
using System;
using System.Data;
 
 
 
public class ARCHIVOS_TRANSAC : Tabla
{
	#region PROPIEDADES
	
	public int					NUMINT_			{get; set;}
	public string				CUIT_			{get; set;}
	public int					TIPO_			{get; set;}
	public string				ARCHIV_			{get; set;}
	public string				NOMBRE_			{get; set;}
	public string				TAREA_			{get; set;}
	public string				VALPK_			{get; set;}
	public string				CONFIG_			{get; set;}
	#endregion
	#region METODOS SOBREESCRITOS
	/// <summary>
	/// Clears every existing row first, so afterwards the table holds at most this one row. Each
	/// string goes through Left with the same limit as its column's MaxLength, for example 13 for
	/// CUIT_.
	/// </summary>
	public override void SetTable()
	{
		Rows.Clear();
		DataRow dr = NewRow();
		dr["NUMINT_"]			= this.NUMINT_;
		dr["CUIT_"]			= FuncionesComunes.Left(this.CUIT_,13);
		dr["TIPO_"]			= this.TIPO_;
		dr["ARCHIV_"]			= FuncionesComunes.Left(this.ARCHIV_,int.MaxValue);
		dr["NOMBRE_"]			= FuncionesComunes.Left(this.NOMBRE_,200);
		dr["TAREA_"]			= FuncionesComunes.Left(this.TAREA_,100);
		dr["VALPK_"]			= FuncionesComunes.Left(this.VALPK_,100);
		dr["CONFIG_"]			= FuncionesComunes.Left(this.CONFIG_,int.MaxValue);
		Rows.Add(dr);
	}

	/// <summary>
	/// A null row means the table's first row. Any exception is swallowed. With no rows, Rows[0]
	/// throws and nothing changes. A failure midway leaves the earlier properties updated and the
	/// later ones as they were.
	/// </summary>
	public override void SetProperty(DataRow r)
	{
		try
		{
			if (r == null) r = this.Rows[0];
			this.NUMINT_			= FuncionesComunes.NNInt32(r["NUMINT_"]);
			this.CUIT_			= FuncionesComunes.NNString(r["CUIT_"]);
			this.TIPO_			= FuncionesComunes.NNInt32(r["TIPO_"]);
			this.ARCHIV_			= FuncionesComunes.NNString(r["ARCHIV_"]);
			this.NOMBRE_			= FuncionesComunes.NNString(r["NOMBRE_"]);
			this.TAREA_			= FuncionesComunes.NNString(r["TAREA_"]);
			this.VALPK_			= FuncionesComunes.NNString(r["VALPK_"]);
			this.CONFIG_			= FuncionesComunes.NNString(r["CONFIG_"]);
		}
		catch (Exception){}
	}
	#endregion
	#region CONSTRUCTORES
	public ARCHIVOS_TRANSAC(Entorno ENr) : base(ENr)
	{
		Nueva();
	}
	private void Nueva()
	{
		TableName	= TABLAS.ARCHIVOS_TRANSAC;
		DataColumn	Col;
		Col					= Columns.Add("NUMINT_", System.Type.GetType(C.INT32));
		Col.Caption			= L.NUMERO;
		Col.AllowDBNull		=false;
		Col					= Columns.Add("CUIT_", System.Type.GetType(C.STRING));
		Col.Caption			= L.CUIT;
		Col.MaxLength		= 13;
		this.CUIT_			= FS;
		Col.AllowDBNull		=false;
		Col					= Columns.Add("TIPO_", System.Type.GetType(C.INT32));
		Col.Caption			= L.TIPO;
		Col.AllowDBNull		=false;
		// ARCHIV_, TAREA_, VALPK_ and CONFIG_ never set AllowDBNull to false, so they keep the
		// default and accept DBNull.
		Col					= Columns.Add("ARCHIV_", System.Type.GetType(C.STRING));
		Col.Caption			= L.ARCHIVO;
		Col.MaxLength		= int.MaxValue;
		this.ARCHIV_		= FS;
		Col					= Columns.Add("NOMBRE_", System.Type.GetType(C.STRING));
		Col.Caption			= L.NOMBRE;
		Col.MaxLength		= 200;
		this.NOMBRE_		= FS;
		Col.AllowDBNull		=false;
		Col					= Columns.Add("TAREA_", System.Type.GetType(C.STRING));
		Col.Caption			= L.TAREA;
		Col.MaxLength		= 100;
		this.TAREA_			= FS;
		Col					= Columns.Add("VALPK_", System.Type.GetType(C.STRING));
		Col.Caption			= L.VALPK;
		Col.MaxLength		= 100;
		this.VALPK_			= FS;
		Col					= Columns.Add("CONFIG_", System.Type.GetType(C.STRING));
		Col.Caption			= L.CONFIG;
		Col.MaxLength		= int.MaxValue;
		this.CONFIG_		= FS;
		DataColumn[] _0		= { Columns["NUMINT_"] };
		PrimaryKey			= _0;
		// The tag is only stored in the column's ExtendedProperties; the DataTable does not
		// enforce it.
		Columns["TIPO_"].ExtendedProperties.Add(Propiedad.FK, "NUMINT_");
	}
	#endregion
}
