/*
 * Carries one record of sixteen typed properties and copies it to and from a single-row DataTable.
 * Nueva, run once by the constructor, adds the columns in order, sets their captions and limits,
 * makes the first column the primary key and attaches metadata to four columns. SetTable clears
 * the table and writes the properties as its only row. SetProperty reads a row, or that first row
 * when passed null, back into the properties.
 */
using System;
using System.Data;

using Comunes;

public class CUEBANCOS : SylaVel.Tabla
{
	public Int16 NUMERO_{get;set;}
	public String CTABAN_{get;set;}
	public Int16 TIPO_{get;set;}
	public Int16 MONEDA_{get;set;}
	public Int16 BANCO_{get;set;}
	public Int16 SUCURS_{get;set;}
	public String SUCNOM_{get;set;}
	public String DOMICI_{get;set;}
	public String TELEFO_{get;set;}
	public String FAX_{get;set;}
	public String CONTAC_{get;set;}
	public String MAIL_{get;set;}
	public String CUENTA_{get;set;}
	public Int16 TRANDE_{get;set;}
	public Int32 TRANID_{get;set;}
	public Boolean DESHAB_{get;set;}
	
	public override void SetTable()
	{
		Rows.Clear();
		DataRow row = NewRow();
		// The key here is an Int16, read back with NNInt16, whereas the CRM tables in this
		// document use an Int32 key.
		row[a.ai.뀀()] = NUMERO_;
		row[a.ai.끌뀨()] = CTABAN_.Left(40);
		row[a.ai.뀻끔()] = TIPO_;
		row[a.ai.끣뀥()] = MONEDA_;
		row[a.ai.뀤뀧()] = BANCO_;
		row[a.ai.끌끥()] = SUCURS_;
		row[a.ai.끌뀭()] = SUCNOM_.Left(40);
		// Left receives 40 for these text columns, matching their MaxLength in Nueva. The mail
		// column uses 50 and CUENTA uses 12.
		row[a.ai.뀤끃()] = DOMICI_.Left(40);
		row[a.ai.끌뀂()] = TELEFO_.Left(40);
		row[a.ai.끌뀌()] = FAX_.Left(40);
		row[a.ai.끄뀣()] = CONTAC_.Left(40);
		row[a.ai.뀤뀚()] = MAIL_.Left(50);
		// Here CUENTA_ is a string limited to 12 characters, not the Int32 CUENTA_ used by the CRM
		// tables.
		row[a.ai.끆꿼()] = CUENTA_.Left(12);
		row[a.ai.뀤뀂()] = TRANDE_;
		row[a.ai.뀤뀌()] = TRANID_;
		// DESHAB_ is the only Boolean column, and SetProperty reads it with NNBoolean.
		row[a.ai.끆뀜()] = DESHAB_;
		Rows.Add(row);
	}
	public override void SetProperty(DataRow r)
	{
		try
		{
			// An empty table makes Rows[0] throw. The catch swallows the error, so every property
			// keeps its previous value.
			if(r == null)r = Rows[0];
			NUMERO_ = r[a.ai.뀀()].NNInt16();
			CTABAN_ = r[a.ai.끌뀨()].NNString();
			TIPO_ = r[a.ai.뀻끔()].NNInt16();
			MONEDA_ = r[a.ai.끣뀥()].NNInt16();
			BANCO_ = r[a.ai.뀤뀧()].NNInt16();
			SUCURS_ = r[a.ai.끌끥()].NNInt16();
			SUCNOM_ = r[a.ai.끌뀭()].NNString();
			DOMICI_ = r[a.ai.뀤끃()].NNString();
			TELEFO_ = r[a.ai.끌뀂()].NNString();
			FAX_ = r[a.ai.끌뀌()].NNString();
			CONTAC_ = r[a.ai.끄뀣()].NNString();
			MAIL_ = r[a.ai.뀤뀚()].NNString();
			CUENTA_ = r[a.ai.끆꿼()].NNString();
			TRANDE_ = r[a.ai.뀤뀂()].NNInt16();
			TRANID_ = r[a.ai.뀤뀌()].NNInt32();
			DESHAB_ = r[a.ai.끆뀜()].NNBoolean();
		}
		catch (Exception)
		{
		}
	}
	public CUEBANCOS(SylaVel.Entorno ENr):base(ENr)
	{
		Nueva();
	}
	
	private void Nueva()
	{
		this.TableName = a.ai.끌끣();
		DataColumn column;
		column = this.Columns.Add(a.ai.뀀(), System.Type.GetType(a.ai.뀧끕()));
		column.Caption = a.ai.뀧끗();
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.끌뀨(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끌뀣();
		column.MaxLength = 40;
		CTABAN_ = a.ai.끣();
		// Sets the CTABAN column, still held in column, to reject nulls. The four Int16 columns
		// that follow are marked the same way.
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.뀻끔(), System.Type.GetType(a.ai.뀧끕()));
		column.Caption = a.ai.뀾뀕();
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.끣뀥(), System.Type.GetType(a.ai.뀧끕()));
		column.Caption = a.ai.끣끡();
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.뀤뀧(), System.Type.GetType(a.ai.뀧끕()));
		column.Caption = a.ai.뀨끍();
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.끌끥(), System.Type.GetType(a.ai.뀧끕()));
		column.Caption = a.ai.끌끆();
		column = this.Columns.Add(a.ai.끌뀭(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끌뀤();
		column.MaxLength = 40;
		SUCNOM_ = a.ai.끣();
		column = this.Columns.Add(a.ai.뀤끃(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.뀾뀗();
		column.MaxLength = 40;
		DOMICI_ = a.ai.끣();
		column = this.Columns.Add(a.ai.끌뀂(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끌끄();
		column.MaxLength = 40;
		TELEFO_ = a.ai.끣();
		column = this.Columns.Add(a.ai.끌뀌(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끌끞();
		column.MaxLength = 40;
		FAX_ = a.ai.끣();
		column = this.Columns.Add(a.ai.끄뀣(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끞뀦();
		column.MaxLength = 40;
		CONTAC_ = a.ai.끣();
		column = this.Columns.Add(a.ai.뀤뀚(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.뀤끖();
		column.MaxLength = 50;
		MAIL_ = a.ai.끣();
		column = this.Columns.Add(a.ai.끆꿼(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.끆끊();
		column.MaxLength = 12;
		CUENTA_ = a.ai.끣();
		// This restriction lands on the CUENTA column just added, after its string default was
		// set.
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.뀤뀂(), System.Type.GetType(a.ai.뀧끕()));
		column.Caption = a.ai.끣끣();
		column = this.Columns.Add(a.ai.뀤뀌(), System.Type.GetType(a.ai.끮끥()));
		column.Caption = a.ai.끌끌();
		column = this.Columns.Add(a.ai.끆뀜(), System.Type.GetType(a.ai.뀌꿾()));
		column.Caption = a.ai.끌꿸();
		// A single-column key makes DataTable treat NUMERO as both unique and non-nullable.
		DataColumn[] kp = new DataColumn[1];
		kp[0] = this.Columns[a.ai.뀀()];
		this.PrimaryKey = kp;
		// Three columns store the expression used for the NUMERO column name as their metadata
		// value. The CUENTA column instead stores its own name expression.
		Columns[a.ai.뀤뀧()].ExtendedProperties.Add(a.ai.뀤끠(), a.ai.뀀());
		Columns[a.ai.끆꿼()].ExtendedProperties.Add(a.ai.끆끋(), a.ai.끆꿼());
		Columns[a.ai.끣뀥()].ExtendedProperties.Add(a.ai.뀣꿸(), a.ai.뀀());
		Columns[a.ai.뀻끔()].ExtendedProperties.Add(a.ai.끌뀲(), a.ai.뀀());
	}
}
