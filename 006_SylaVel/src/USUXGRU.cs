/*
 * Maps one link between two Int16 values, USUARI_ and GRUPO_, onto a table whose primary key is
 * the two columns together. The constructor builds the schema through Nueva. SetTable copies both
 * properties into one replacing row, and SetProperty copies a row back, using the first row when
 * passed null.
 */
using System;
using Comunes; 
using Newtonsoft.Json; 
using System.Data; 

public class USUXGRU : SylaVel.Tabla
{ 

	public Int16 USUARI_ { set; get; }
	public Int16 GRUPO_ { set; get; }

	public override void SetTable()
	{
		// Clearing first means a repeated call replaces the row instead of adding a second one.
		Rows.Clear();
		DataRow reg = this.NewRow();
		reg[this.CID] = USUARI_;
		reg[this.CGD] = GRUPO_;

		Rows.Add(reg);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			if (r == null) 			r = Rows[0];

			USUARI_ = Comunes.FuncionesComunes.NNInt16(r[this.CID]);
			GRUPO_ = Comunes.FuncionesComunes.NNInt16(r[this.CGD]);
		}
		catch (Exception)
		{
		}
	}


	public USUXGRU(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}

	void Nueva()
	{
		TableName = this.CT;  
		DataColumn dc;
		dc = Columns.Add(this.CID, typeof(System.Int16));
		dc.Caption = this.CIDC;      
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CGD, typeof(System.Int16));
		dc.Caption = this.CGDC;      
		dc.AllowDBNull = false;

		DataColumn[] keys = new DataColumn[2];
		keys[0] = Columns[this.CID];
		keys[1] = Columns[this.CGD];
		// Because the key is the pair, one USUARI_ may appear with several GRUPO_ values across
		// rows, but the same pair cannot appear twice.
		PrimaryKey = keys;

		Columns[this.CGD].ExtendedProperties.Add(this.CKL, this.C1);
		Columns[this.CID].ExtendedProperties.Add(this.CROL, this.C1);

	} 
 
}
