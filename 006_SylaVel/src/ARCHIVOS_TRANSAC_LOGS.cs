/*
 * Holds a six-column table keyed by NUMINT_. Each row pairs integer ARCHIV_ and ESTADO_ values
 * with an observation text, a date and a separate time of day. The constructor builds the schema
 * through Nueva. SetTable replaces all rows with one row built from the properties, and
 * SetProperty reads a row back. OBSERV_ is the only column that accepts DBNull.
 */
using SylaVel;
using Comunes;
using System;
using System.Data;
 
 
 
public class ARCHIVOS_TRANSAC_LOGS : Tabla
{
	#region PROPIEDADES
	
	public int					NUMINT_			{get; set;}
	public int					ARCHIV_			{get; set;}
	public string				OBSERV_			{get; set;}
	public DateTime				FECHA_			{get; set;}
	public TimeSpan				HORA_			{get; set;}
	public int					ESTADO_			{get; set;}
	#endregion
	#region METODOS SOBREESCRITOS
	public override void SetTable()
	{
		Rows.Clear();
		DataRow dr = NewRow();
		dr["NUMINT_"]			= this.NUMINT_;
		dr["ARCHIV_"]			= this.ARCHIV_;
		dr["OBSERV_"]			= FuncionesComunes.Left(this.OBSERV_,1000);
		// FECHA_ and HORA_ are value types, so if they are never assigned they are written as
		// DateTime.MinValue and TimeSpan.Zero rather than rejected as DBNull.
		dr["FECHA_"]			= this.FECHA_;
		dr["HORA_"]			= this.HORA_;
		dr["ESTADO_"]			= this.ESTADO_;
		Rows.Add(dr);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// Falls back to row 0. On any exception the remaining properties keep their old
			// values.
			if (r == null) r = this.Rows[0];
			this.NUMINT_			= FuncionesComunes.NNInt32(r["NUMINT_"]);
			this.ARCHIV_			= FuncionesComunes.NNInt32(r["ARCHIV_"]);
			this.OBSERV_			= FuncionesComunes.NNString(r["OBSERV_"]);
			this.FECHA_			= FuncionesComunes.NNDateTime(r["FECHA_"]);
			this.HORA_			= FuncionesComunes.NNTimeSpan(r["HORA_"]);
			this.ESTADO_			= FuncionesComunes.NNInt32(r["ESTADO_"]);
		}
		catch (Exception){}
	}
	#endregion
	#region CONSTRUCTORES
	public ARCHIVOS_TRANSAC_LOGS(Entorno ENr) : base(ENr)
	{
		Nueva();
	}
	private void Nueva()
	{
		TableName	= TABLAS.ARCHIVOS_TRANSAC_LOGS;
		DataColumn	Col;
		Col					= Columns.Add("NUMINT_", System.Type.GetType(C.INT32));
		Col.Caption			= L.NUMERO;
		Col.AllowDBNull		=false;
		Col					= Columns.Add("ARCHIV_", System.Type.GetType(C.INT32));
		Col.Caption			= L.ARCHIVO;
		Col.AllowDBNull		=false;
		Col					= Columns.Add("OBSERV_", System.Type.GetType(C.STRING));
		Col.Caption			= L.OBSERVACIONES;
		Col.MaxLength		= 1000;
		this.OBSERV_		= FS;
		Col					= Columns.Add("FECHA_", System.Type.GetType(C.DATETIME));
		Col.Caption			= L.FECHA;
		Col.AllowDBNull		=false;
		Col					= Columns.Add("HORA_", System.Type.GetType(C.TIMESPAN));
		Col.Caption			= L.HORA;
		Col.AllowDBNull		=false;
		Col					= Columns.Add("ESTADO_", System.Type.GetType(C.INT32));
		Col.Caption			= L.ESTADO;
		Col.AllowDBNull		=false;
		DataColumn[] _0		= { Columns["NUMINT_"] };
		PrimaryKey			= _0;
		// These FK and ENUM tags, both naming NUMINT_, live only in ExtendedProperties, and the
		// DataTable itself does not check them.
		Columns["ARCHIV_"].ExtendedProperties.Add(Propiedad.FK, "NUMINT_");
		Columns["ESTADO_"].ExtendedProperties.Add(Propiedad.ENUM, "NUMINT_");
	}
	#endregion
}
