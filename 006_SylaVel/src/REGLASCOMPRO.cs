/*
 * Holds one rule record, made of a rule number, two three-character codes and an integer account
 * value, in a DataTable that keeps at most one row at a time. The constructor builds the schema
 * through Nueva. SetTable copies the properties into a new single row, and SetProperty reads a row
 * back into the properties, so the two are the way values move between the properties and the
 * table.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;

public partial class REGLASCOMPRO : Tabla
{
	public int NUMERO_ {get;set;}
	public string RESCOM_ {get;set;}
	public string CUACOM_ {get;set;}
	public int CTACTE_ {get;set;}
	public override void SetTable()
	{
		// The table is cleared first so it holds only the row built here and Rows[0] in
		// SetProperty refers to it.
		Rows.Clear();
		DataRow r = NewRow();
		r[NUMERO] = NUMERO_;
		// The 3 passed to Left matches the MaxLength of 3 set on this column in Nueva, and the
		// same pairing holds for CUACOM below.
		r[RESCOM] = FuncionesComunes.Left(RESCOM_,3);
		r[CUACOM] = FuncionesComunes.Left(CUACOM_,3);
		r[CTACTE] = CTACTE_;
		Rows.Add(r);
	}
	
	public override void SetProperty(DataRow r)
	{
		try
		{
			// A null argument means "read the table's own row". Any exception is swallowed, so an
			// empty table (Rows[0] throws) leaves every property unchanged.
			if (r==null)
				r = Rows[0];
			NUMERO_ = FuncionesComunes.NNInt32(r[NUMERO]);
			RESCOM_ = FuncionesComunes.NNString(r[RESCOM]);
			CUACOM_ = FuncionesComunes.NNString(r[CUACOM]);
			CTACTE_ = FuncionesComunes.NNInt32(r[CTACTE]);
		}
		catch (Exception)
		{
		}
		
	}

	public REGLASCOMPRO(Entorno ENr)
		:base(ENr)
	{
		Nueva();
	}
	
	private void Nueva()
	{
		TableName= NUESTRO_SISTEMA + DICCIONARIO;

		// Creo columnas
		DataColumn c = Columns.Add(NUMERO, typeof(Int32));
		c.Caption=NUMERO_DE_REGLA; 
		c.AllowDBNull = false;
		Columns[NUMERO].ExtendedProperties.Add("Display",150);

		c = Columns.Add(RESCOM, typeof(string));
		c.Caption=RESULTADO_COMPRO;
		c.MaxLength=3;
		// The string properties start empty rather than null, so SetTable has a value to pass to
		// Left before anything is assigned.
		RESCOM_=string.Empty;
		c.AllowDBNull=false;

		c = Columns.Add(CUACOM, typeof(string));
		c.Caption=CUALIDAD_COMPRO;
		c.MaxLength = 3;
		CUACOM_=string.Empty;
		c.AllowDBNull=false;

		c = Columns.Add(CTACTE, typeof(Int32));
		c.Caption=CUENTA_CTE; 
		c.AllowDBNull=false; 
		
		// NUMERO alone is the primary key, so adding a second row with the same rule number to
		// this table raises a ConstraintException.
		DataColumn[] f = new DataColumn[1];
		f[0]= Columns[NUMERO];
		this.PrimaryKey= f;
		
		Columns[CUACOM].ExtendedProperties.Add(Tabla.KEY, Tabla.YES);
		Columns[RESCOM].ExtendedProperties.Add(Tabla.KEY, Tabla.YES);
		Columns[CTACTE].ExtendedProperties.Add(Tabla.ORDENLISTA, 2);
	}
}
