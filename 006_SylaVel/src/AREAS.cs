/*
 * Holds a two-column table keyed by a 16-bit NUMERO_ with a required NOMBRE_ of at most 40
 * characters, mirrored by two properties. The constructor builds the schema, SetTable writes one
 * fresh row, and SetProperty reads one back.
 */
using SylaVel;
using Comunes;
using System;
using System.Data;




public class AREAS : Tabla
{
	#region PROPIEDADES
	
	public short				NUMERO_			{get; set;}
	public string				NOMBRE_			{get; set;}
	#endregion
	#region METODOS SOBREESCRITOS
	public override void SetTable()
	{
		Rows.Clear();
		DataRow dr = NewRow();
		dr["NUMERO_"]			= this.NUMERO_;
		dr["NOMBRE_"]			= FuncionesComunes.Left(this.NOMBRE_,40);
		Rows.Add(dr);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			if (r == null) r = this.Rows[0];
			// NUMERO_ is an Int16 column read through NNInt16 to match the short property, so
			// numbers are limited to -32768..32767.
			this.NUMERO_			= FuncionesComunes.NNInt16(r["NUMERO_"]);
			this.NOMBRE_			= FuncionesComunes.NNString(r["NOMBRE_"]);
		}
		catch (Exception){}
	}
	#endregion
	#region CONSTRUCTORES
	public AREAS(Entorno ENr) : base(ENr)
	{
		Nueva();
	}
	private void Nueva()
	{
		TableName	= TABLAS.AREAS;
		DataColumn	Col;
		Col					= Columns.Add("NUMERO_", System.Type.GetType(C.INT16));
		Col.Caption			= L.NUMERO;
		Col.AllowDBNull		=false;
		Col					= Columns.Add("NOMBRE_", System.Type.GetType(C.STRING));
		Col.Caption			= L.NOMBRE;
		Col.MaxLength		= 40;
		this.NOMBRE_		= FS;
		Col.AllowDBNull		=false;
		DataColumn[] _0		= { Columns["NUMERO_"] };
		PrimaryKey			= _0;
	}
	#endregion
}
