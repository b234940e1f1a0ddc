/*
 * Keeps a record of an Int32 ID_, an Int16 TIPO_, a description of up to 40 characters and ten
 * string slots V1_ to V10_ of up to 20 characters each, keyed by ID_. Nueva, run by the
 * constructor, builds the columns and seeds each string property. SetTable writes all thirteen
 * properties into one replacing row. SetProperty reads a row back, using the first row when passed
 * null.
 */
using System;
using Comunes; 
using Newtonsoft.Json; 
using System.Data; 

public class VAR_TEMP : SylaVel.Tabla
{ 

	public Int32 ID_ { set; get; }
	public Int16 TIPO_ { set; get; }
	public String DESCRI_ { set; get; }
	public String V1_ { set; get; }
	public String V2_ { set; get; }
	public String V3_ { set; get; }
	public String V4_ { set; get; }
	public String V5_ { set; get; }
	public String V6_ { set; get; }
	public String V7_ { set; get; }
	public String V8_ { set; get; }
	public String V9_ { set; get; }
	public String V10_ { set; get; }

	public override void SetTable()
	{
		// Clearing keeps the table at one row, so writing the same ID_ again does not hit the
		// primary key.
		Rows.Clear();
		DataRow reg = this.NewRow();
		reg[this.CID] = ID_;
		reg[this.CTP] = TIPO_;
		// The description is cut at 40 and each slot at 20, the same numbers as the columns'
		// MaxLength. A longer string would make the row setter throw.
		reg[this.CD] = Comunes.FuncionesComunes.Left(DESCRI_,40);
		reg[this.CV1] = Comunes.FuncionesComunes.Left(V1_,20);
		reg[this.CV2] = Comunes.FuncionesComunes.Left(V2_,20);
		reg[this.CV3] = Comunes.FuncionesComunes.Left(V3_,20);
		reg[this.CV4] = Comunes.FuncionesComunes.Left(V4_,20);
		reg[this.CV5] = Comunes.FuncionesComunes.Left(V5_,20);
		reg[this.CV6] = Comunes.FuncionesComunes.Left(V6_,20);
		reg[this.CV7] = Comunes.FuncionesComunes.Left(V7_,20);
		reg[this.CV8] = Comunes.FuncionesComunes.Left(V8_,20);
		reg[this.CV9] = Comunes.FuncionesComunes.Left(V9_,20);
		reg[this.CV10] = Comunes.FuncionesComunes.Left(V10_,20);

		Rows.Add(reg);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// Null means the first row. With no rows, the index throws and the catch leaves every
			// property unchanged.
			if (r == null) 			r = Rows[0];

			// An exception halfway through leaves the earlier properties updated and the later
			// ones with their old values.
			ID_ = Comunes.FuncionesComunes.NNInt32(r[this.CID]);
			TIPO_ = Comunes.FuncionesComunes.NNInt16(r[this.CTP]);
			DESCRI_ = Comunes.FuncionesComunes.NNString(r[this.CD]);
			V1_ = Comunes.FuncionesComunes.NNString(r[this.CV1]);
			V2_ = Comunes.FuncionesComunes.NNString(r[this.CV2]);
			V3_ = Comunes.FuncionesComunes.NNString(r[this.CV3]);
			V4_ = Comunes.FuncionesComunes.NNString(r[this.CV4]);
			V5_ = Comunes.FuncionesComunes.NNString(r[this.CV5]);
			V6_ = Comunes.FuncionesComunes.NNString(r[this.CV6]);
			V7_ = Comunes.FuncionesComunes.NNString(r[this.CV7]);
			V8_ = Comunes.FuncionesComunes.NNString(r[this.CV8]);
			V9_ = Comunes.FuncionesComunes.NNString(r[this.CV9]);
			V10_ = Comunes.FuncionesComunes.NNString(r[this.CV10]);
		}
		catch (Exception)
		{
		}
	}


	public VAR_TEMP(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}

	void Nueva()
	{
		TableName = this.CT;  
		DataColumn dc;
		dc = Columns.Add(this.CID, typeof(System.Int32));
		dc.Caption = this.CIDC;      
		// Only the ID_ column refuses DBNull. TIPO_, the description and the ten slots accept it.
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CTP, typeof(System.Int16));
		dc.Caption = this.CTPC;      
		dc = Columns.Add(this.CD, typeof(System.String));
		dc.Caption = this.CDC;      
		dc.MaxLength = 40;
		DESCRI_ = this.CS ;
		dc = Columns.Add(this.CV1, typeof(System.String));
		// Each slot column uses its own column name as caption, unlike the description column,
		// which takes a separate caption member.
		dc.Caption = this.CV1;      
		dc.MaxLength = 20;
		// Seeding the slot properties here means SetTable never writes an unassigned slot, because
		// every V property starts from this value.
		V1_ = this.CS ;
		dc = Columns.Add(this.CV2, typeof(System.String));
		dc.Caption = this.CV2;      
		dc.MaxLength = 20;
		V2_ = this.CS ;
		dc = Columns.Add(this.CV3, typeof(System.String));
		dc.Caption = this.CV3;      
		dc.MaxLength = 20;
		V3_ = this.CS ;
		dc = Columns.Add(this.CV4, typeof(System.String));
		dc.Caption = this.CV4;      
		dc.MaxLength = 20;
		V4_ = this.CS ;
		dc = Columns.Add(this.CV5, typeof(System.String));
		dc.Caption = this.CV5;      
		dc.MaxLength = 20;
		V5_ = this.CS ;
		dc = Columns.Add(this.CV6, typeof(System.String));
		dc.Caption = this.CV6;      
		dc.MaxLength = 20;
		V6_ = this.CS ;
		dc = Columns.Add(this.CV7, typeof(System.String));
		dc.Caption = this.CV7;      
		dc.MaxLength = 20;
		V7_ = this.CS ;
		dc = Columns.Add(this.CV8, typeof(System.String));
		dc.Caption = this.CV8;      
		dc.MaxLength = 20;
		V8_ = this.CS ;
		dc = Columns.Add(this.CV9, typeof(System.String));
		dc.Caption = this.CV9;      
		dc.MaxLength = 20;
		V9_ = this.CS ;
		dc = Columns.Add(this.CV10, typeof(System.String));
		dc.Caption = this.CV10;      
		dc.MaxLength = 20;
		V10_ = this.CS ;

		// The key is ID_ alone, so TIPO_ and the slot values may repeat across rows.
		DataColumn[] keys = new DataColumn[1];
		keys[0] = Columns[this.CID];
		PrimaryKey = keys;

		// Only the TIPO_ column carries an extended property. It is metadata that DataTable itself
		// does not act on.
		Columns[this.CTP].ExtendedProperties.Add(this.CTCS, this.C1);

	} 
 
}
