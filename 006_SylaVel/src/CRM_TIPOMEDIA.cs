/*
 * Mirrors a record of an Int32 key and a name of up to 40 characters in a one-row DataTable. The
 * constructor builds the schema through Nueva, SetTable writes the row, and SetProperty reads it
 * back.
 */
using System;
using System.Data;

using Comunes;

public class CRM_TIPOMEDIA : SylaVel.Tabla
{
	public Int32 NUMERO_{get;set;}
	public String NOMBRE_{get;set;}
	
	public override void SetTable()
	{
		Rows.Clear();
		DataRow row = NewRow();
		row[a.ai.뀀()] = NUMERO_;
		row[a.ai.뀻뀙()] = NOMBRE_.Left(40);
		Rows.Add(row);
	}
	public override void SetProperty(DataRow r)
	{
		try
		{
			if(r == null)r = Rows[0];
			NUMERO_ = r[a.ai.뀀()].NNInt32();
			NOMBRE_ = r[a.ai.뀻뀙()].NNString();
		}
		catch (Exception)
		{
		}
	}
	public CRM_TIPOMEDIA(SylaVel.Entorno ENr):base(ENr)
	{
		Nueva();
	}
	
	private void Nueva()
	{
		this.TableName = a.ai.끌꿹();
		DataColumn column;
		column = this.Columns.Add(a.ai.뀀(), System.Type.GetType(a.ai.끮끥()));
		column.Caption = a.ai.뀧끗();
		column.AllowDBNull = false;
		column = this.Columns.Add(a.ai.뀻뀙(), System.Type.GetType(a.ai.뀟끦()));
		column.Caption = a.ai.뀧끨();
		column.MaxLength = 40;
		NOMBRE_ = a.ai.끣();
		// Applies to the name column, which the variable column still references here, so that
		// column rejects nulls as well as the key column.
		column.AllowDBNull = false;
		DataColumn[] kp = new DataColumn[1];
		kp[0] = this.Columns[a.ai.뀀()];
		this.PrimaryKey = kp;
	}
}
