/*
 * Describes one VEHICULOS row: an Int16 NUMERO_ as key, five strings, an Int16 ANO_, two flags and
 * two decimal totals. The constructor builds the columns through Nueva. SetTable puts the eleven
 * properties into a single replacing row, and SetProperty reads them back, using the first row
 * when passed null.
 */
using System;
using Comunes; 
using Newtonsoft.Json; 
using System.Data; 

public class VEHICULOS : SylaVel.Tabla
{ 

	public Int16 NUMERO_ { set; get; }
	public String PATCHA_ { set; get; }
	public String PATALO_ { set; get; }
	public String DESCRI_ { set; get; }
	public Int16 ANO_ { set; get; }
	public String SEGURO_ { set; get; }
	public String POLIZA_ { set; get; }
	public bool REMDEF_ { set; get; }
	public bool MOVIL_ { set; get; }
	public Decimal PESTOT_ { set; get; }
	public Decimal VOLTOT_ { set; get; }

	public override void SetTable()
	{
		// Clearing first keeps the single row, so a second call with the same NUMERO_ does not
		// break the key.
		Rows.Clear();
		DataRow reg = this.NewRow();
		reg[this.C1] = NUMERO_;
		// Each string's Left limit (20, 20, 200, 40, 40) equals its column's MaxLength. A longer
		// value would make the row setter throw, so any change must be made in both places.
		reg[this.CPC] = Comunes.FuncionesComunes.Left(PATCHA_,20);
		reg[this.CPA] = Comunes.FuncionesComunes.Left(PATALO_,20);
		reg[this.CD] = Comunes.FuncionesComunes.Left(DESCRI_,200);
		reg[this.CA] = ANO_;
		reg[this.CSG] = Comunes.FuncionesComunes.Left(SEGURO_,40);
		reg[this.CPZ] = Comunes.FuncionesComunes.Left(POLIZA_,40);
		reg[this.CDF] = REMDEF_;
		reg[this.CMV] = MOVIL_;
		reg[this.CPE] = PESTOT_;
		reg[this.CVL] = VOLTOT_;

		Rows.Add(reg);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// Null selects the first row. On an empty table the index throws, the catch swallows
			// it, and nothing is updated.
			if (r == null) 			r = Rows[0];

			// If a conversion fails partway, the properties read before it are updated and the
			// rest keep the old values.
			NUMERO_ = Comunes.FuncionesComunes.NNInt16(r[this.C1]);
			PATCHA_ = Comunes.FuncionesComunes.NNString(r[this.CPC]);
			PATALO_ = Comunes.FuncionesComunes.NNString(r[this.CPA]);
			DESCRI_ = Comunes.FuncionesComunes.NNString(r[this.CD]);
			ANO_ = Comunes.FuncionesComunes.NNInt16(r[this.CA]);
			SEGURO_ = Comunes.FuncionesComunes.NNString(r[this.CSG]);
			POLIZA_ = Comunes.FuncionesComunes.NNString(r[this.CPZ]);
			REMDEF_ = Comunes.FuncionesComunes.NNBoolean(r[this.CDF]);
			MOVIL_ = Comunes.FuncionesComunes.NNBoolean(r[this.CMV]);
			PESTOT_ = Comunes.FuncionesComunes.NNDecimal(r[this.CPE]);
			VOLTOT_ = Comunes.FuncionesComunes.NNDecimal(r[this.CVL]);
		}
		catch (Exception)
		{
		}
	}


	public VEHICULOS(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}

	void Nueva()
	{
		TableName = this.CT;  
		DataColumn dc;
		dc = Columns.Add(this.C1, typeof(System.Int16));
		dc.Caption = this.C1C;      
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CPC, typeof(System.String));
		dc.Caption = this.CPCC;      
		dc.MaxLength = 20;
		PATCHA_ = this.CS ;
		// dc is still the CPC column, so PATCHA_ refuses DBNull, and the same line below does it
		// for PATALO_.
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CPA, typeof(System.String));
		dc.Caption = this.CPAC;      
		dc.MaxLength = 20;
		PATALO_ = this.CS ;
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CD, typeof(System.String));
		dc.Caption = this.CDC;      
		dc.MaxLength = 200;
		DESCRI_ = this.CS ;
		dc = Columns.Add(this.CA, typeof(System.Int16));
		dc.Caption = this.CAC;      
		dc = Columns.Add(this.CSG, typeof(System.String));
		dc.Caption = this.CSGC;      
		dc.MaxLength = 40;
		SEGURO_ = this.CS ;
		dc = Columns.Add(this.CPZ, typeof(System.String));
		dc.Caption = this.CPZC;      
		dc.MaxLength = 40;
		POLIZA_ = this.CS ;
		// The REMDEF_ column accepts DBNull but the MOVIL_ column does not, though SetTable always
		// writes both flags.
		dc = Columns.Add(this.CDF, typeof(System.Boolean));
		dc.Caption = this.CDFC;      
		dc = Columns.Add(this.CMV, typeof(System.Boolean));
		dc.Caption = this.CMVC;      
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CPE, typeof(System.Decimal));
		dc.Caption = this.CPEC;      
		dc = Columns.Add(this.CVL, typeof(System.Decimal));
		dc.Caption = this.CVLC;      

		// NUMERO_ alone is the key, so the strings, including both PATCHA_ and PATALO_, may repeat
		// across rows.
		DataColumn[] keys = new DataColumn[1];
		keys[0] = Columns[this.C1];
		PrimaryKey = keys;

	} 
 
}
