/*
 * Holds one record of fifteen typed properties and mirrors it in a DataTable whose columns, key
 * and column metadata Nueva builds once from the constructor. SetTable replaces the table's
 * contents with a single row made from the properties. SetProperty reads a given row back into
 * them, or the first row when passed null. The key expressions used in SetTable, SetProperty and
 * Nueva must stay in step, because a column is found only by the name it was added under.
 */
using System;
using System.Data;

using Comunes;

public class CRM_SERVICIOS_CUENTA : SylaVel.Tabla
{
	public Int32 CUENTA_{get;set;}
	public Int32 NROSER_{get;set;}
	public String NOMBRE_{get;set;}
	public Int32 CANTID_{get;set;}
	public String URLAPI_{get;set;}
	public String URLWEB_{get;set;}
	public Int16 PARADO_{get;set;}
	public Int16 ESTEST_{get;set;}
	public Int32 VERSION_{get;set;}
	public Int32 SUCURSAL_{get;set;}
	public String CONFIG_{get;set;}
	public String SVG_LOGO_HORIZONTAL_{get;set;}
	public String SVG_LOGO_VERTICAL_{get;set;}
	public String SVG_ICON_{get;set;}
	public String LICENCE_KEY_{get;set;}
	
	public override void SetTable()
	{
		Rows.Clear();
		DataRow row = NewRow();
		row[a.ai.끆꿼()] = CUENTA_;
		row[a.ai.뀾뀖()] = NROSER_;
		// Each limit passed to Left equals the MaxLength that Nueva sets on the same column: 40
		// for the name and for the licence column, and 250 for the two URL columns.
		row[a.ai.뀻뀙()] = NOMBRE_.Left(40);
		row[a.ai.끣뀋()] = CANTID_;
		row[a.ai.끞뀸()] = URLAPI_.Left(250);
		row[a.ai.끞끩()] = URLWEB_.Left(250);
		row[a.ai.끞끬()] = PARADO_;
		row[a.ai.끞끪()] = ESTEST_;
		row[a.ai.끞끜()] = VERSION_;
		row[a.ai.끞뀔()] = SUCURSAL_;
		// Int32.MaxValue matches the MaxLength Nueva gives these four text columns, so they carry
		// no practical length limit.
		row[a.ai.끣뀂()] = CONFIG_.Left(Int32.MaxValue);
		row[a.ai.끞뀐()] = SVG_LOGO_HORIZONTAL_.Left(Int32.MaxValue);
		row[a.ai.끞끕()] = SVG_LOGO_VERTICAL_.Left(Int32.MaxValue);
		row[a.ai.끞끵()] = SVG_ICON_.Left(Int32.MaxValue);
		row[a.ai.끞끗()] = LICENCE_KEY_.Left(40);
		// Because the table was just cleared, this single row cannot clash with another row on the
		// four-column primary key.
		Rows.Add(row);
	}
	public override void SetProperty(DataRow r)
	{
		// If an exception occurs partway through, the empty catch keeps the properties already
		// assigned, and the later ones stay as they were.
		try
		{
			// A null argument means the table's own first row. On an empty table Rows[0] throws,
			// and no property changes.
			if(r == null)r = Rows[0];
			CUENTA_ = r[a.ai.끆꿼()].NNInt32();
			NROSER_ = r[a.ai.뀾뀖()].NNInt32();
			NOMBRE_ = r[a.ai.뀻뀙()].NNString();
			CANTID_ = r[a.ai.끣뀋()].NNInt32();
			URLAPI_ = r[a.ai.끞뀸()].NNString();
			URLWEB_ = r[a.ai.끞끩()].NNString();
			PARADO_ = r[a.ai.끞끬()].NNInt16();
			ESTEST_ = r[a.ai.끞끪()].NNInt16();
			VERSION_ = r[a.ai.끞끜()].NNInt32();
			SUCURSAL_ = r[a.ai.끞뀔()].NNInt32();
			CONFIG_ = r[a.ai.끣뀂()].NNString();
			SVG_LOGO_HORIZONTAL_ = r[a.ai.끞뀐()].NNString();
			SVG_LOGO_VERTICAL_ = r[a.ai.끞끕()].NNString();
			SVG_ICON_ = r[a.ai.끞끵()].NNString();
			LICENCE_KEY_ = r[a.ai.끞끗()].NNString();
		}
		catch (Exception)
		{
		}
	}
	public CRM_SERVICIOS_CUENTA(SylaVel.Entorno ENr):base(ENr)
	{
		Nueva();
	}
	
	/// <summary>
	/// Each setting below applies to whatever column the variable column last received from
	/// Columns.Add. Calling this a second time would fail, because the same column names would be
	/// added again.
	/// </summary>
	private void Nueva()
	{
		this.TableName = a.ai.끞끨();
		DataColumn column;
		column = this.Columns.Add(a.ai.끆꿼(), System.Type.GetType(a.ai.끮끥()));
		column.Caption = a.ai.끆끊();
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.뀾뀖(), System.Type.GetType(a.ai.끮끥()));
		column.Caption = a.ai.끞끤();
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.뀻뀙(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.뀧끨();
		column.MaxLength = 40;
		NOMBRE_ = a.ai.끣();
		// This targets the name column, since column still refers to it after the string
		// property's default was set above.
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.끣뀋(), System.Type.GetType(a.ai.끮끥()));
		column.Caption = a.ai.끣끪();
		column = this.Columns.Add(a.ai.끞뀸(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끞뀠();
		column.MaxLength = 250;
		URLAPI_ = a.ai.끣();
		column = this.Columns.Add(a.ai.끞끩(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끞뀊();
		column.MaxLength = 250;
		URLWEB_ = a.ai.끣();
		column = this.Columns.Add(a.ai.끞끬(), System.Type.GetType(a.ai.뀧끕()));
		column.Caption = a.ai.끞끒();
		column = this.Columns.Add(a.ai.끞끪(), System.Type.GetType(a.ai.뀧끕()));
		column.Caption = a.ai.끞끓();
		column = this.Columns.Add(a.ai.끞끜(), System.Type.GetType(a.ai.끮끥()));
		column.Caption = a.ai.끞뀃();
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.끞뀔(), System.Type.GetType(a.ai.끮끥()));
		column.Caption = a.ai.끞끏();
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.끣뀂(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끣끄();
		column.MaxLength = Int32.MaxValue;
		CONFIG_ = a.ai.끣();
		column = this.Columns.Add(a.ai.끞뀐(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끞뀓();
		column.MaxLength = Int32.MaxValue;
		SVG_LOGO_HORIZONTAL_ = a.ai.끣();
		column = this.Columns.Add(a.ai.끞끕(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끞끁();
		column.MaxLength = Int32.MaxValue;
		SVG_LOGO_VERTICAL_ = a.ai.끣();
		column = this.Columns.Add(a.ai.끞끵(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끞뀞();
		column.MaxLength = Int32.MaxValue;
		SVG_ICON_ = a.ai.끣();
		column = this.Columns.Add(a.ai.끞끗(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끞뀉();
		column.MaxLength = 40;
		LICENCE_KEY_ = a.ai.끣();
		// The key combines four columns: the two leading Int32 columns, the name and the SUCURSAL
		// column. Two rows clash only when all four match, and DataTable makes primary key columns
		// non-nullable.
		DataColumn[] kp = new DataColumn[4];
		kp[0] = this.Columns[a.ai.끆꿼()];
		kp[1] = this.Columns[a.ai.뀾뀖()];
		kp[2] = this.Columns[a.ai.뀻뀙()];
		kp[3] = this.Columns[a.ai.끞뀔()];
		this.PrimaryKey = kp;
		// The first column gets two ExtendedProperties entries under different key expressions.
		// Adding the same key twice to one column would make Add throw ArgumentException.
		Columns[a.ai.끆꿼()].ExtendedProperties.Add(a.ai.뀣뀢(), a.ai.뀻뀴());
		Columns[a.ai.뀾뀖()].ExtendedProperties.Add(a.ai.끞뀹(), a.ai.뀀());
		Columns[a.ai.끞뀔()].ExtendedProperties.Add(a.ai.끞뀅(), a.ai.뀀());
		Columns[a.ai.끆꿼()].ExtendedProperties.Add(a.ai.끞뀅(), a.ai.끆꿼());
		Columns[a.ai.끞끜()].ExtendedProperties.Add(a.ai.끞꿾(), a.ai.뀀());
	}
}
