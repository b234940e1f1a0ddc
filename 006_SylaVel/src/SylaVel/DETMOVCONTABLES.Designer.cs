using Comunes;
using System;
using System.Data;

namespace SylaVel
{
public partial class DETMOVCONTABLES : Tabla
{

#region Propiedades

	public int ASIENT_ { get; set; }
	public short REGLON_ { get; set; }
	public decimal CANTID_ { get; set; }
	public string CODART_ { get; set; }
	public string DESCRI_ { get; set; }
	public decimal PREUNI_ { get; set; }
	public decimal DESCUE_ { get; set; }
	public decimal IVA_ { get; set; }
	public int CTRASI_ { get; set; }
	public short CTRREG_ { get; set; }
	public string STRDES_ { get; set; }
	public short GTACOM_ { get; set; }
	public short GTAVTA_ { get; set; }
	public string NRODES_ { get; set; }
	public short NOIMPR_ { get; set; }
	public decimal COSREP_ { get; set; }
	public decimal PRESEN_ { get; set; }
	public decimal IMPINT_ { get; set; }
	public int LIQPRO_ { get; set; }
	public decimal COMISI_ { get; set; }
	public short LISPRE_ { get; set; }
	public decimal VALADI_ { get; set; }
	public short REGPAD_ { get; set; }
	public bool ESHIJO_ { get; set; }
	public int UBICAR_ { get; set; }
	public short AFESTK_ { get; set; }
	public short DEPOSI_ { get; set; }
	public DateTime FECSTK_ { get; set; }
	public short CPRSTK_ { get; set; }
	public short DESCPR_ { get; set; }
#endregion

#region Set metodos de Tabla

	public override void SetTable()
	{
		Rows.Clear();
		DataRow r = NewRow();
		r[TA.ASIENT_] = ASIENT_;
		r[TA.REGLON_] = REGLON_;
		r[TA.CANTID_] = CANTID_;
		r[TA.CODART_] = CODART_.Left(20);
		r[TA.DESCRI_] = DESCRI_.Left(250);
		r[TA.PREUNI_] = PREUNI_;
		r[TA.DESCUE_] = DESCUE_;
		r[TA.IVA_] = IVA_;
		r[TA.CTRASI_] = CTRASI_;
		r[TA.CTRREG_] = CTRREG_;
		r[TA.STRDES_] = STRDES_.Left(20);
		r[TA.GTACOM_] = GTACOM_;
		r[TA.GTAVTA_] = GTAVTA_;
		r[TA.NRODES_] = NRODES_.Left(100);
		r[TA.NOIMPR_] = NOIMPR_;
		r[TA.COSREP_] = COSREP_;
		r[TA.PRESEN_] = PRESEN_;
		r[TA.IMPINT_] = IMPINT_;
		r[TA.LIQPRO_] = LIQPRO_;
		r[TA.COMISI_] = COMISI_;
		r[TA.LISPRE_] = LISPRE_;
		r[TA.VALADI_] = VALADI_;
		r[TA.REGPAD_] = REGPAD_;
		r[TA.ESHIJO_] = ESHIJO_;
		r[TA.UBICAR_] = UBICAR_;
		r[TA.AFESTK_] = AFESTK_;
		r[TA.DEPOSI_] = DEPOSI_;
		r[TA.FECSTK_] = FECSTK_;
		r[TA.CPRSTK_] = CPRSTK_;
		r[TA.DESCPR_] = DESCPR_;
		Rows.Add(r);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			if (r == null) r = Rows[0];
			ASIENT_ = r[TA.ASIENT_].NNInt32();
			REGLON_ = r[TA.REGLON_].NNInt16();
			CANTID_ = r[TA.CANTID_].NNDecimal();
			CODART_ = r[TA.CODART_].NNString();
			DESCRI_ = r[TA.DESCRI_].NNString();
			PREUNI_ = r[TA.PREUNI_].NNDecimal();
			DESCUE_ = r[TA.DESCUE_].NNDecimal();
			IVA_ = r[TA.IVA_].NNDecimal();
			CTRASI_ = r[TA.CTRASI_].NNInt32();
			CTRREG_ = r[TA.CTRREG_].NNInt16();
			STRDES_ = r[TA.STRDES_].NNString();
			GTACOM_ = r[TA.GTACOM_].NNInt16();
			GTAVTA_ = r[TA.GTAVTA_].NNInt16();
			NRODES_ = r[TA.NRODES_].NNString();
			NOIMPR_ = r[TA.NOIMPR_].NNInt16();
			COSREP_ = r[TA.COSREP_].NNDecimal();
			PRESEN_ = r[TA.PRESEN_].NNDecimal();
			IMPINT_ = r[TA.IMPINT_].NNDecimal();
			LIQPRO_ = r[TA.LIQPRO_].NNInt32();
			COMISI_ = r[TA.COMISI_].NNDecimal();
			LISPRE_ = r[TA.LISPRE_].NNInt16();
			VALADI_ = r[TA.VALADI_].NNDecimal();
			REGPAD_ = r[TA.REGPAD_].NNInt16();
			ESHIJO_ = r[TA.ESHIJO_].NNBoolean();
			UBICAR_ = r[TA.UBICAR_].NNInt32();
			AFESTK_ = r[TA.AFESTK_].NNInt16();
			DEPOSI_ = r[TA.DEPOSI_].NNInt16();
			FECSTK_ = r[TA.FECSTK_].NNDateTime();
			CPRSTK_ = r[TA.CPRSTK_].NNInt16();
			DESCPR_ = r[TA.DESCPR_].NNInt16();
		}
		catch (Exception ex)
		{
		}
	}
#endregion

#region C贸digo de Tabla

	//**************//
	// Constructors //
	//**************//
	public DETMOVCONTABLES(Entorno ENr)
		: base(ENr)
	{
		Nueva();
	}

	//******************//
	// Member Functions //
	//******************//
	void Nueva()
	{
		TableName = TA.TABLA;

		DataColumn c;

		c = Columns.Add( TA.ASIENT_, System.Type.GetType(TA.INT));
		c.Caption = TA.ASIENT_C;
		c.AllowDBNull = false;

		c = Columns.Add( TA.REGLON_, System.Type.GetType(TA.SHORT));
		c.Caption = TA.REGLON_C;
		c.AllowDBNull = false;

		c = Columns.Add(TA.CANTID_, System.Type.GetType(TA.DECIMAL));
		c.Caption = TA.CANTID_C;
		c.AllowDBNull = false;

		c = Columns.Add(TA.CODART_, System.Type.GetType(TA.STRING));
		c.Caption = TA.CODART_C;
		c.MaxLength = 20;
		CODART_ = TA.VACIO;
		c.AllowDBNull = false;

		c = Columns.Add(TA.DESCRI_, System.Type.GetType(TA.STRING));
		c.Caption = TA.DESCRI_C;
		c.MaxLength = 250;
		DESCRI_ = TA.VACIO;

		c = Columns.Add(TA.PREUNI_, System.Type.GetType(TA.DECIMAL));
		c.Caption = TA.PREUNI_C;

		c = Columns.Add(TA.DESCUE_, System.Type.GetType(TA.DECIMAL));
		c.Caption = TA.DESCUE_C;

		c = Columns.Add(TA.IVA_, System.Type.GetType(TA.DECIMAL));
		c.Caption = TA.IVA_C;

		c = Columns.Add(TA.CTRASI_, System.Type.GetType(TA.INT));
		c.Caption = TA.CTRASI_C;

		c = Columns.Add(TA.CTRREG_, System.Type.GetType(TA.SHORT));
		c.Caption = TA.CTRREG_C;

		c = Columns.Add(TA.STRDES_, System.Type.GetType(TA.STRING));
		c.Caption = TA.STRDES_C;
		c.MaxLength = 20;
		STRDES_ = TA.VACIO;

		c = Columns.Add(TA.GTACOM_, System.Type.GetType(TA.SHORT));
		c.Caption = TA.GTACOM_C;

		c = Columns.Add(TA.GTAVTA_, System.Type.GetType(TA.SHORT));
		c.Caption = TA.GTAVTA_C;

		c = Columns.Add(TA.NRODES_, System.Type.GetType(TA.STRING));
		c.Caption = TA.NRODES_C;
		c.MaxLength = 100;
		NRODES_ = TA.VACIO;

		c = Columns.Add(TA.NOIMPR_, System.Type.GetType(TA.SHORT));
		c.Caption = TA.NOIMPR_C;

		c = Columns.Add(TA.COSREP_, System.Type.GetType(TA.DECIMAL));
		c.Caption = TA.COSREP_C;

		c = Columns.Add(TA.PRESEN_, System.Type.GetType(TA.DECIMAL));
		c.Caption = TA.PRESEN_C;

		c = Columns.Add(TA.IMPINT_, System.Type.GetType(TA.DECIMAL));
		c.Caption = TA.IMPINT_C;

		c = Columns.Add(TA.LIQPRO_, System.Type.GetType(TA.INT));
		c.Caption = TA.LIQPRO_C;

		c = Columns.Add(TA.COMISI_, System.Type.GetType(TA.DECIMAL));
		c.Caption = TA.COMISI_C;

		c = Columns.Add(TA.LISPRE_, System.Type.GetType(TA.SHORT));
		c.Caption = TA.LISPRE_C;
		c.AllowDBNull = false;

		c = Columns.Add(TA.VALADI_, System.Type.GetType(TA.DECIMAL));
		c.Caption = TA.VALADI_C;

		c = Columns.Add(TA.REGPAD_, System.Type.GetType(TA.SHORT));
		c.Caption = TA.REGPAD_C;

		c = Columns.Add(TA.ESHIJO_, System.Type.GetType(TA.BOOLEAN));
		c.Caption = TA.ESHIJO_C;

		c = Columns.Add(TA.UBICAR_, System.Type.GetType(TA.INT));
		c.Caption = TA.UBICAR_C;
		c.AllowDBNull = false;

		c = Columns.Add(TA.AFESTK_, System.Type.GetType(TA.SHORT));
		c.Caption = TA.AFESTK_C;
		c.AllowDBNull = false;

		c = Columns.Add(TA.DEPOSI_, System.Type.GetType(TA.SHORT));
		c.Caption = TA.DEPOSI_C;
		c.AllowDBNull = false;

		c = Columns.Add(TA.FECSTK_, System.Type.GetType(TA.DATE));
		c.Caption = TA.FECSTK_C;

		c = Columns.Add(TA.CPRSTK_, System.Type.GetType(TA.SHORT));
		c.Caption = TA.CPRSTK_C;
		c.AllowDBNull = false;

		c = Columns.Add(TA.DESCPR_, System.Type.GetType(TA.SHORT));
		c.Caption = TA.DESCPR_C;
		c.AllowDBNull = false;

		DataColumn[] column = new DataColumn[2];

		column[0] = Columns[TA.ASIENT_];
		column[1] = Columns[TA.REGLON_];
		PrimaryKey = column;

		//Propiedades
		Columns[TA.ASIENT_].ExtendedProperties.Add( TA.db, TA.ASIENT_ );
		Columns[TA.ASIENT_].ExtendedProperties.Add( TA.identity, TA.S );
		Columns[TA.REGLON_].ExtendedProperties.Add( TA.identity, TA.REGLON_ );
		Columns[TA.CODART_].ExtendedProperties.Add( TA.autonom, TA.N );
		Columns[TA.CTRASI_].ExtendedProperties.Add( TA.buscarde, TA.ASIENT_ );
		Columns[TA.CTRREG_].ExtendedProperties.Add( TA.buscarde, TA.REGLON_ );
		Columns[TA.DEPOSI_].ExtendedProperties.Add( TA.depajustable, TA.S );
		Columns[TA.LISPRE_].ExtendedProperties.Add( TA.lispre, TA.S );
		Columns[TA.UBICAR_].ExtendedProperties.Add(TA.esdato, TA.S);
	}
#endregion

}
}
