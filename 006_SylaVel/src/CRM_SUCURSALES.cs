/*
 * Keeps one record of ten typed properties, including two Double coordinates, in step with a
 * DataTable that holds a single row. Nueva runs once from the constructor to define the columns
 * and a two-column primary key. SetTable overwrites the table with a row built from the
 * properties, and SetProperty loads a row, or the first row when given null, into them.
 */
using System;
using System.Data;

using Comunes;

public class CRM_SUCURSALES : SylaVel.Tabla
{
	public Int32 NUMERO_{get;set;}
	public Int32 CUENTA_{get;set;}
	public String NOMBRE_{get;set;}
	public Int16 ESTADO_{get;set;}
	public String BASE_{get;set;}
	public Int16 TEST_{get;set;}
	public String LASTIP_{get;set;}
	public Double LATITUD_{get;set;}
	public Double LONGITUD_{get;set;}
	public String DESCRIPCION_{get;set;}
	
	public override void SetTable()
	{
		Rows.Clear();
		DataRow row = NewRow();
		row[a.ai.뀀()] = NUMERO_;
		row[a.ai.끆꿼()] = CUENTA_;
		// The limits passed to Left follow the MaxLength values in Nueva: 100 for the name and
		// BASE columns, 40 for LASTIP and 250 for the description.
		row[a.ai.뀻뀙()] = NOMBRE_.Left(100);
		row[a.ai.뀭뀑()] = ESTADO_;
		row[a.ai.끞뀰()] = BASE_.Left(100);
		row[a.ai.끞뀜()] = TEST_;
		row[a.ai.끞끈()] = LASTIP_.Left(40);
		row[a.ai.끞끦()] = LATITUD_;
		row[a.ai.끞끎()] = LONGITUD_;
		row[a.ai.끞뀍()] = DESCRIPCION_.Left(250);
		Rows.Add(row);
	}
	public override void SetProperty(DataRow r)
	{
		try
		{
			// With no row passed and no row in the table, Rows[0] throws. The empty catch then
			// leaves all ten properties untouched.
			if(r == null)r = Rows[0];
			NUMERO_ = r[a.ai.뀀()].NNInt32();
			CUENTA_ = r[a.ai.끆꿼()].NNInt32();
			NOMBRE_ = r[a.ai.뀻뀙()].NNString();
			ESTADO_ = r[a.ai.뀭뀑()].NNInt16();
			BASE_ = r[a.ai.끞뀰()].NNString();
			TEST_ = r[a.ai.끞뀜()].NNInt16();
			LASTIP_ = r[a.ai.끞끈()].NNString();
			LATITUD_ = r[a.ai.끞끦()].NNDouble();
			LONGITUD_ = r[a.ai.끞끎()].NNDouble();
			DESCRIPCION_ = r[a.ai.끞뀍()].NNString();
		}
		catch (Exception)
		{
		}
	}
	public CRM_SUCURSALES(SylaVel.Entorno ENr):base(ENr)
	{
		Nueva();
	}
	
	private void Nueva()
	{
		this.TableName = a.ai.끞끧();
		DataColumn column;
		column = this.Columns.Add(a.ai.뀀(), System.Type.GetType(a.ai.끮끥()));
		column.Caption = a.ai.뀧끗();
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.끆꿼(), System.Type.GetType(a.ai.끮끥()));
		column.Caption = a.ai.끆끊();
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.뀻뀙(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.뀧끨();
		column.MaxLength = 100;
		NOMBRE_ = a.ai.끣();
		column = this.Columns.Add(a.ai.뀭뀑(), System.Type.GetType(a.ai.뀧끕()));
		column.Caption = a.ai.끮뀹();
		column = this.Columns.Add(a.ai.끞뀰(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끞뀄();
		column.MaxLength = 100;
		BASE_ = a.ai.끣();
		column = this.Columns.Add(a.ai.끞뀜(), System.Type.GetType(a.ai.뀧끕()));
		column.Caption = a.ai.끞끙();
		column = this.Columns.Add(a.ai.끞끈(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끞뀙();
		column.MaxLength = 40;
		LASTIP_ = a.ai.끣();
		column = this.Columns.Add(a.ai.끞끦(), System.Type.GetType(a.ai.끞뀁()));
		column.Caption = a.ai.끞꿷();
		column = this.Columns.Add(a.ai.끞끎(), System.Type.GetType(a.ai.끞뀁()));
		column.Caption = a.ai.끞뀡();
		column = this.Columns.Add(a.ai.끞뀍(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끞꿻();
		column.MaxLength = 250;
		DESCRIPCION_ = a.ai.끣();
		// The key pairs NUMERO with CUENTA, so the same NUMERO may appear once under each CUENTA
		// value.
		DataColumn[] kp = new DataColumn[2];
		kp[0] = this.Columns[a.ai.뀀()];
		kp[1] = this.Columns[a.ai.끆꿼()];
		this.PrimaryKey = kp;
		// This column gets the same ExtendedProperties key and value expressions that
		// CRM_SERVICIOS_CUENTA attaches to its CUENTA column.
		Columns[a.ai.끆꿼()].ExtendedProperties.Add(a.ai.뀣뀢(), a.ai.뀻뀴());
	}
}
