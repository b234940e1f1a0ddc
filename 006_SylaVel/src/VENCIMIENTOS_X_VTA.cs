/*
 * Stores one row of three Int32 values, five Int16 values and the string CODART_, keyed by NUMINT_
 * alone. The constructor builds the schema through Nueva. SetTable writes the properties into one
 * replacing row, and SetProperty reads them back, using the first row when passed null.
 */
using System;
using Comunes; 
using Newtonsoft.Json; 
using System.Data; 

public class VENCIMIENTOS_X_VTA : SylaVel.Tabla
{ 

	public Int32 NUMINT_ { set; get; }
	public Int16 RUBRO_ { set; get; }
	public Int16 SUBRUB_ { set; get; }
	public Int16 MARCA_ { set; get; }
	public Int32 CLIENT_ { set; get; }
	public Int32 DIAS_ { set; get; }
	public Int16 PRIORI_ { set; get; }
	public String CODART_ { set; get; }
	public Int16 CATEGO_ { set; get; }

	public override void SetTable()
	{
		// Without this clear, a repeated call with an unchanged NUMINT_ would add a second row
		// with the same key and Rows.Add would throw.
		Rows.Clear();
		DataRow reg = this.NewRow();
		reg[this.CMOO] = NUMINT_;
		reg[this.CR] = RUBRO_;
		reg[this.CSR] = SUBRUB_;
		reg[this.CMR] = MARCA_;
		reg[this.CCL] = CLIENT_;
		reg[this.CDL] = DIAS_;
		reg[this.CP] = PRIORI_;
		// The limit of 20 matches the column's MaxLength. A longer string would make the row
		// setter throw.
		reg[this.CART] = Comunes.FuncionesComunes.Left(CODART_,20);
		reg[this.CCT] = CATEGO_;

		Rows.Add(reg);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// Null selects the first row. With no rows the index throws, the catch swallows it,
			// and the properties stay as they were.
			if (r == null) 			r = Rows[0];

			// A conversion failure partway through leaves the earlier properties updated and the
			// later ones with their old values.
			NUMINT_ = Comunes.FuncionesComunes.NNInt32(r[this.CMOO]);
			RUBRO_ = Comunes.FuncionesComunes.NNInt16(r[this.CR]);
			SUBRUB_ = Comunes.FuncionesComunes.NNInt16(r[this.CSR]);
			MARCA_ = Comunes.FuncionesComunes.NNInt16(r[this.CMR]);
			CLIENT_ = Comunes.FuncionesComunes.NNInt32(r[this.CCL]);
			DIAS_ = Comunes.FuncionesComunes.NNInt32(r[this.CDL]);
			PRIORI_ = Comunes.FuncionesComunes.NNInt16(r[this.CP]);
			CODART_ = Comunes.FuncionesComunes.NNString(r[this.CART]);
			CATEGO_ = Comunes.FuncionesComunes.NNInt16(r[this.CCT]);
		}
		catch (Exception)
		{
		}
	}


	public VENCIMIENTOS_X_VTA(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}

	void Nueva()
	{
		TableName = this.CT;  
		DataColumn dc;
		dc = Columns.Add(this.CMOO, typeof(System.Int32));
		dc.Caption = this.CMOOC;      
		// The first five columns, NUMINT_ through CLIENT_, refuse DBNull. DIAS_, PRIORI_, CODART_
		// and CATEGO_ accept it, though SetTable always writes all nine.
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CR, typeof(System.Int16));
		dc.Caption = this.CRC;      
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CSR, typeof(System.Int16));
		dc.Caption = this.CSRC;      
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CMR, typeof(System.Int16));
		dc.Caption = this.CMRC;      
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CCL, typeof(System.Int32));
		dc.Caption = this.CCLC;      
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CDL, typeof(System.Int32));
		dc.Caption = this.CDLC;      
		dc = Columns.Add(this.CP, typeof(System.Int16));
		dc.Caption = this.CPC;      
		dc = Columns.Add(this.CART, typeof(System.String));
		dc.Caption = this.CARTC;      
		dc.MaxLength = 20;
		// Seeds CODART_ at build time, so a SetTable before any assignment writes this value
		// instead of null.
		CODART_ = this.CS ;
		dc = Columns.Add(this.CCT, typeof(System.Int16));
		dc.Caption = this.CCTC;      

		// Only NUMINT_ is the key. RUBRO_, SUBRUB_, MARCA_ and CLIENT_ must be present but may
		// repeat across rows.
		DataColumn[] keys = new DataColumn[1];
		keys[0] = Columns[this.CMOO];
		PrimaryKey = keys;

	} 
 
}
