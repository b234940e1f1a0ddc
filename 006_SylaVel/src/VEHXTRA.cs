/*
 * Links an Int32 NUMTRA_ to an Int16 NUMVEH_ in a table keyed by the pair. One NUMTRA_ may
 * therefore appear with several NUMVEH_ values, but no pair appears twice. SetTable writes the
 * single row and SetProperty reads it back, using the first row when passed null.
 */
using System;
using Comunes; 
using Newtonsoft.Json; 
using System.Data; 

public class VEHXTRA : SylaVel.Tabla
{ 

	public Int32 NUMTRA_ { set; get; }
	public Int16 NUMVEH_ { set; get; }

	public override void SetTable()
	{
		// Clearing keeps the table at one row, so rewriting the same pair does not collide with
		// the key.
		Rows.Clear();
		DataRow reg = this.NewRow();
		reg[this.CNR] = NUMTRA_;
		reg[this.CNH] = NUMVEH_;

		Rows.Add(reg);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// On an empty table Rows[0] throws and the catch leaves both properties unchanged.
			if (r == null) 			r = Rows[0];

			NUMTRA_ = Comunes.FuncionesComunes.NNInt32(r[this.CNR]);
			NUMVEH_ = Comunes.FuncionesComunes.NNInt16(r[this.CNH]);
		}
		catch (Exception)
		{
		}
	}


	public VEHXTRA(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}

	void Nueva()
	{
		TableName = this.CT;  
		DataColumn dc;
		dc = Columns.Add(this.CNR, typeof(System.Int32));
		dc.Caption = this.CNRC;      
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CNH, typeof(System.Int16));
		dc.Caption = this.CNHC;      
		dc.AllowDBNull = false;

		DataColumn[] keys = new DataColumn[2];
		keys[0] = Columns[this.CNR];
		keys[1] = Columns[this.CNH];
		PrimaryKey = keys;

		// Each column gets one metadata pair in ExtendedProperties. DataTable does not act on
		// these pairs, so only code that reads them sees the tags.
		Columns[this.CNR].ExtendedProperties.Add(this.CNRK, this.CC);
		Columns[this.CNH].ExtendedProperties.Add(this.CNHV, this.CN);

	} 
 
}
