/*
 * Maps one record of three typed properties to a single-row DataTable and back. The constructor
 * builds the schema once through Nueva, SetTable writes the properties into the table's only row,
 * and SetProperty copies a row back into the properties.
 */
using System;
using System.Data;

using Comunes;

public class CRM_SERVICIOS : SylaVel.Tabla
{
	public Int32 NUMERO_{get;set;}
	public String NOMBRE_{get;set;}
	public Int16 PARADO_{get;set;}
	
	public override void SetTable()
	{
		// Clearing first keeps the table at one row, so a later SetProperty(null) reads exactly
		// the values written here.
		Rows.Clear();
		DataRow row = NewRow();
		row[a.ai.뀀()] = NUMERO_;
		row[a.ai.뀻뀙()] = NOMBRE_.Left(100);
		row[a.ai.끞끬()] = PARADO_;
		Rows.Add(row);
	}
	public override void SetProperty(DataRow r)
	{
		try
		{
			if(r == null)r = Rows[0];
			NUMERO_ = r[a.ai.뀀()].NNInt32();
			NOMBRE_ = r[a.ai.뀻뀙()].NNString();
			PARADO_ = r[a.ai.끞끬()].NNInt16();
		}
		catch (Exception)
		{
		}
	}
	public CRM_SERVICIOS(SylaVel.Entorno ENr):base(ENr)
	{
		Nueva();
	}
	
	private void Nueva()
	{
		this.TableName = a.ai.끞끚();
		DataColumn column;
		column = this.Columns.Add(a.ai.뀀(), System.Type.GetType(a.ai.끮끥()));
		column.Caption = a.ai.뀧끗();
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.뀻뀙(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.뀧끨();
		column.MaxLength = 100;
		NOMBRE_ = a.ai.끣();
		column = this.Columns.Add(a.ai.끞끬(), System.Type.GetType(a.ai.뀧끕()));
		column.Caption = a.ai.끞끒();
		DataColumn[] kp = new DataColumn[1];
		kp[0] = this.Columns[a.ai.뀀()];
		this.PrimaryKey = kp;
	}
}
