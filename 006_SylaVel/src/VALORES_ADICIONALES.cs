/*
 * Holds one row of sixteen values keyed by NUMINT_ alone: ten Int32 codes, the strings CODART_ and
 * GENART_, the Int16 INTEGR_ and three decimals. The constructor runs Nueva to build columns,
 * captions, the key and string defaults. SetTable pushes the properties into a single row and
 * SetProperty pulls a row back. Properties and table stay in step only when one of these two
 * methods is called.
 */
using System;
using Comunes; 
using Newtonsoft.Json; 
using System.Data; 

public class VALORES_ADICIONALES : SylaVel.Tabla
{ 

	public Int32 NUMINT_ { set; get; }
	public Int32 PRIORI_ { set; get; }
	public Int32 SUBRUB_ { set; get; }
	public Int32 MODELO_ { set; get; }
	public String CODART_ { set; get; }
	public Int32 LISPRE_ { set; get; }
	public Int32 TIPPRO_ { set; get; }
	public Int32 CLIENT_ { set; get; }
	public Int32 CATEGO_ { set; get; }
	public Int32 ZONA_ { set; get; }
	public Int32 VENDED_ { set; get; }
	public String GENART_ { set; get; }
	public Int16 INTEGR_ { set; get; }
	public Decimal PORCEN_ { set; get; }
	public Decimal VALCAN_ { set; get; }
	public Decimal VALKIL_ { set; get; }

	public override void SetTable()
	{
		// Without this clear, a second call with an unchanged NUMINT_ would add a duplicate key
		// and Rows.Add would throw.
		Rows.Clear();
		DataRow reg = this.NewRow();
		reg[this.CNM] = NUMINT_;
		reg[this.CP] = PRIORI_;
		reg[this.CSR] = SUBRUB_;
		reg[this.CMD] = MODELO_;
		// The limit of 20 matches the column's MaxLength, here and for GENART_ below. Setting a
		// longer string on a DataColumn with MaxLength throws, so the two numbers must change
		// together.
		reg[this.CART] = Comunes.FuncionesComunes.Left(CODART_,20);
		reg[this.CPR] = LISPRE_;
		reg[this.CTPR] = TIPPRO_;
		reg[this.CCL] = CLIENT_;
		reg[this.CCT] = CATEGO_;
		reg[this.CZN] = ZONA_;
		reg[this.CVD] = VENDED_;
		reg[this.CGA] = Comunes.FuncionesComunes.Left(GENART_,20);
		reg[this.CITR] = INTEGR_;
		reg[this.CVP] = PORCEN_;
		reg[this.CVCAN] = VALCAN_;
		reg[this.CVKIL] = VALKIL_;

		Rows.Add(reg);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			// With null, the first stored row is read. On an empty table Rows[0] throws, the catch
			// swallows it, and every property keeps its earlier value.
			if (r == null) 			r = Rows[0];

			// The reads run in this order. If one conversion throws, the properties before it
			// already hold the new values and the ones after it keep the old values.
			NUMINT_ = Comunes.FuncionesComunes.NNInt32(r[this.CNM]);
			PRIORI_ = Comunes.FuncionesComunes.NNInt32(r[this.CP]);
			SUBRUB_ = Comunes.FuncionesComunes.NNInt32(r[this.CSR]);
			MODELO_ = Comunes.FuncionesComunes.NNInt32(r[this.CMD]);
			CODART_ = Comunes.FuncionesComunes.NNString(r[this.CART]);
			LISPRE_ = Comunes.FuncionesComunes.NNInt32(r[this.CPR]);
			TIPPRO_ = Comunes.FuncionesComunes.NNInt32(r[this.CTPR]);
			CLIENT_ = Comunes.FuncionesComunes.NNInt32(r[this.CCL]);
			CATEGO_ = Comunes.FuncionesComunes.NNInt32(r[this.CCT]);
			ZONA_ = Comunes.FuncionesComunes.NNInt32(r[this.CZN]);
			VENDED_ = Comunes.FuncionesComunes.NNInt32(r[this.CVD]);
			GENART_ = Comunes.FuncionesComunes.NNString(r[this.CGA]);
			INTEGR_ = Comunes.FuncionesComunes.NNInt16(r[this.CITR]);
			PORCEN_ = Comunes.FuncionesComunes.NNDecimal(r[this.CVP]);
			VALCAN_ = Comunes.FuncionesComunes.NNDecimal(r[this.CVCAN]);
			VALKIL_ = Comunes.FuncionesComunes.NNDecimal(r[this.CVKIL]);
		}
		catch (Exception)
		{
		}
	}


	public VALORES_ADICIONALES(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}

	void Nueva()
	{
		TableName = this.CT;  
		DataColumn dc;
		dc = Columns.Add(this.CNM, typeof(System.Int32));
		dc.Caption = this.CNMC;      
		// Only this key column and the GENART_ column refuse DBNull. The others accept it,
		// although SetTable always fills them.
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CP, typeof(System.Int32));
		dc.Caption = this.CPC;      
		dc = Columns.Add(this.CSR, typeof(System.Int32));
		dc.Caption = this.CSRC;      
		dc = Columns.Add(this.CMD, typeof(System.Int32));
		dc.Caption = this.CMDC;      
		dc = Columns.Add(this.CART, typeof(System.String));
		dc.Caption = this.CARTC;      
		dc.MaxLength = 20;
		// Seeds the property while the schema is built, so a SetTable before any assignment writes
		// this value instead of null.
		CODART_ = this.CS ;
		dc = Columns.Add(this.CPR, typeof(System.Int32));
		dc.Caption = this.CPRC;      
		dc = Columns.Add(this.CTPR, typeof(System.Int32));
		dc.Caption = this.CTPRC;      
		dc = Columns.Add(this.CCL, typeof(System.Int32));
		dc.Caption = this.CCLC;      
		dc = Columns.Add(this.CCT, typeof(System.Int32));
		dc.Caption = this.CCTC;      
		dc = Columns.Add(this.CZN, typeof(System.Int32));
		dc.Caption = this.CZNC;      
		dc = Columns.Add(this.CVD, typeof(System.Int32));
		dc.Caption = this.CVDC;      
		dc = Columns.Add(this.CGA, typeof(System.String));
		dc.Caption = this.CGAC;      
		dc.MaxLength = 20;
		GENART_ = this.CS ;
		// dc still refers to the CGA column here, so this rule applies to GENART_, not to the
		// column added next.
		dc.AllowDBNull = false;
		dc = Columns.Add(this.CITR, typeof(System.Int16));
		dc.Caption = this.CITRC;      
		dc = Columns.Add(this.CVP, typeof(System.Decimal));
		dc.Caption = this.CVPC;      
		dc = Columns.Add(this.CVCAN, typeof(System.Decimal));
		dc.Caption = this.CVCANC;      
		dc = Columns.Add(this.CVKIL, typeof(System.Decimal));
		dc.Caption = this.CVKILC;      

		// The key is NUMINT_ alone, so all other values may repeat across rows.
		DataColumn[] keys = new DataColumn[1];
		keys[0] = Columns[this.CNM];
		PrimaryKey = keys;

		// Stores a name-value pair in the CGA column's metadata. DataTable ignores it; only code
		// that reads ExtendedProperties sees it. Add throws if the name is already present, which
		// cannot happen because Nueva runs once per instance.
		Columns[this.CGA].ExtendedProperties.Add(this.CKLC, this.CKL);

	} 
 
}
