/*
 * Maps an Int32 NUMERO_ and a NOMBRE_ of up to 40 characters onto a one-row table keyed by the
 * number. The constructor builds the schema, SetTable writes the row, and SetProperty reads it
 * back from the given row, or from the first row when passed null.
 */
using System;
using Comunes; 
using Newtonsoft.Json; 
using System.Data; 

public class VAR_TIPO : SylaVel.Tabla
{ 

	public Int32 NUMERO_ { set; get; }
	public String NOMBRE_ { set; get; }

	public override void SetTable()
	{
		Rows.Clear();
		DataRow reg = this.NewRow();
		reg[this.C1] = NUMERO_;
		// The 40 matches the column's MaxLength of 40, which a longer string would violate.
		reg[this.CN] = Comunes.FuncionesComunes.Left(NOMBRE_,40);

		Rows.Add(reg);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// On an empty table this index throws and the empty catch leaves both properties as
			// they were.
			if (r == null) 			r = Rows[0];

			NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[this.C1]);
			NOMBRE_ = Comunes.FuncionesComunes.NNString(r[this.CN]);
		}
		catch (Exception)
		{
		}
	}


	public VAR_TIPO(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}

	void Nueva()
	{
		TableName = this.CT;  
		DataColumn dc;
		dc = Columns.Add(this.C1, typeof(System.Int32));
		dc.Caption = this.C1C;      
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CN, typeof(System.String));
		dc.Caption = this.CNC;      
		dc.MaxLength = 40;
		NOMBRE_ = this.CS ;

		DataColumn[] keys = new DataColumn[1];
		keys[0] = Columns[this.C1];
		PrimaryKey = keys;

	} 
 
}
