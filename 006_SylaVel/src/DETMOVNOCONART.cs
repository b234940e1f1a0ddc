/*
 * Maps the forty-column DETMOVNOCONART table to typed properties, in both directions. The
 * constructor passes the environment to the base class and then builds the schema in Nueva: column
 * names, types, captions, length limits, non-null rules, a primary key on NUMINT_ and extended
 * property pairs. SetTable replaces the table's contents with one row built from the properties.
 * SetProperty copies a given row, or the first stored row when given null, back into the
 * properties. Both methods index columns by name, so they need Nueva to have run, and the names
 * must match in all three places.
 */
using System;
using System.Data;
using Comunes;

public class DETMOVNOCONART : SylaVel.Tabla
{



	/// <summary>
	/// Each property has a column of the same name and type in Nueva (Int16 properties for Int16
	/// columns, decimal for Decimal). Values therefore pass between them without conversion in
	/// SetTable.
	/// </summary>
	public int NUMINT_ { get; set; }
	public int NUMERO_ { get; set; }
	public Int16 ORDEN_ { get; set; }
	public decimal CANTID_ { get; set; }
	public string CODART_ { get; set; }
	public string DESCRI_ { get; set; }
	public decimal PREUNI_ { get; set; }
	/// <summary>
	/// A DateTime property is never null. One left unset holds DateTime.MinValue, and SetTable
	/// writes that value into the column rather than DBNull.
	/// </summary>
	public DateTime FECENT_ { get; set; }
	public int CTRCOM_ { get; set; }
	public Int16 CENCOS_ { get; set; }
	public decimal IVA_ { get; set; }
	public decimal DESCUE_ { get; set; }
	public decimal TARA_ { get; set; }
	public string STRDES_ { get; set; }
	public bool ESHIJO_ { get; set; }
	public Int16 GTACOM_ { get; set; }
	public Int16 GTAVTA_ { get; set; }
	public string NRODES_ { get; set; }
	public decimal COSREP_ { get; set; }
	public decimal PRESEN_ { get; set; }
	public decimal IMPINT_ { get; set; }
	public int TRANID_ { get; set; }
	public decimal COMISI_ { get; set; }
	public decimal PREPAR_ { get; set; }
	public Int16 PRIORI_ { get; set; }
	public Int16 LISPRE_ { get; set; }
	public decimal AJUSTE_ { get; set; }
	public decimal VALADI_ { get; set; }
	public Int16 NOIMPR_ { get; set; }
	public int NUMPAD_ { get; set; }
	public decimal PESO_ { get; set; }
	public int UBICAR_ { get; set; }
	public Int16 ESTADO_ { get; set; }
	public Int16 USUARI_ { get; set; }
	public Int16 AFESTK_ { get; set; }
	public Int16 DEPOSI_ { get; set; }
	public DateTime FECSTK_ { get; set; }
	public Int16 CPRSTK_ { get; set; }
	public Int16 DESCPR_ { get; set; }
	public decimal CANHIS_ { get; set; }

	public override void SetTable()
	{



		// Clearing first leaves this one row as the table's only content. It cannot collide with
		// an earlier row on the NUMINT_ key, and any earlier rows and their values are discarded.
		Rows.Clear();
		DataRow r;
		// NewRow gives a row with this table's schema but does not attach it. The row joins Rows
		// only at the Add below, and that is where the non-null and key constraints are checked.
		r = NewRow();
		r["NUMINT_"] = NUMINT_;
		r["NUMERO_"] = NUMERO_;
		r["ORDEN_"] = ORDEN_;
		r["CANTID_"] = CANTID_;
		// The limit passed to Left equals the MaxLength set on the column in Nueva: 20 here, 250
		// for DESCRI_, 20 for STRDES_ and 100 for NRODES_. The two must be changed together.
		r["CODART_"] = FuncionesComunes.Left(CODART_, 20);
		r["DESCRI_"] = FuncionesComunes.Left(DESCRI_, 250);
		r["PREUNI_"] = PREUNI_;
		r["FECENT_"] = FECENT_;
		r["CTRCOM_"] = CTRCOM_;
		r["CENCOS_"] = CENCOS_;
		r["IVA_"] = IVA_;
		r["DESCUE_"] = DESCUE_;
		r["TARA_"] = TARA_;
		r["STRDES_"] = FuncionesComunes.Left(STRDES_, 20);
		r["ESHIJO_"] = ESHIJO_;
		r["GTACOM_"] = GTACOM_;
		r["GTAVTA_"] = GTAVTA_;
		r["NRODES_"] = FuncionesComunes.Left(NRODES_, 100);
		r["COSREP_"] = COSREP_;
		r["PRESEN_"] = PRESEN_;
		r["IMPINT_"] = IMPINT_;
		r["TRANID_"] = TRANID_;
		r["COMISI_"] = COMISI_;
		r["PREPAR_"] = PREPAR_;
		r["PRIORI_"] = PRIORI_;
		r["LISPRE_"] = LISPRE_;
		r["AJUSTE_"] = AJUSTE_;
		r["VALADI_"] = VALADI_;
		r["NOIMPR_"] = NOIMPR_;
		r["NUMPAD_"] = NUMPAD_;
		r["PESO_"] = PESO_;
		r["UBICAR_"] = UBICAR_;
		r["ESTADO_"] = ESTADO_;
		r["USUARI_"] = USUARI_;
		r["AFESTK_"] = AFESTK_;
		r["DEPOSI_"] = DEPOSI_;
		r["FECSTK_"] = FECSTK_;
		r["CPRSTK_"] = CPRSTK_;
		r["DESCPR_"] = DESCPR_;
		r["CANHIS_"] = CANHIS_;




		// A constraint that fails here throws out of SetTable, because this method has no catch.
		Rows.Add(r);
	}

	/// <summary>
	/// Fills every property from the named columns of r. When r is null it reads the first stored
	/// row, so a call with null right after SetTable reads back the row just written.
	/// </summary>
	public override void SetProperty(DataRow r)
	{
		// The try covers the whole copy. An exception at any field ends the copy there: properties
		// assigned before it keep their new values, later ones keep their old values, and the
		// caller gets nothing that tells which.
		try
		{
			// If r is null and the table has no rows, Rows[0] throws, and the catch leaves every
			// property as it was.
			if (r == null)
				r = Rows[0];
			NUMINT_ = FuncionesComunes.NNInt32(r["NUMINT_"]);
			NUMERO_ = FuncionesComunes.NNInt32(r["NUMERO_"]);
			ORDEN_ = FuncionesComunes.NNInt16(r["ORDEN_"]);
			CANTID_ = FuncionesComunes.NNDecimal(r["CANTID_"]);
			CODART_ = FuncionesComunes.NNString(r["CODART_"]);
			DESCRI_ = FuncionesComunes.NNString(r["DESCRI_"]);
			PREUNI_ = FuncionesComunes.NNDecimal(r["PREUNI_"]);
			FECENT_ = FuncionesComunes.NNDateTime(r["FECENT_"]);
			CTRCOM_ = FuncionesComunes.NNInt32(r["CTRCOM_"]);
			CENCOS_ = FuncionesComunes.NNInt16(r["CENCOS_"]);
			IVA_ = FuncionesComunes.NNDecimal(r["IVA_"]);
			DESCUE_ = FuncionesComunes.NNDecimal(r["DESCUE_"]);
			TARA_ = FuncionesComunes.NNDecimal(r["TARA_"]);
			STRDES_ = FuncionesComunes.NNString(r["STRDES_"]);
			ESHIJO_ = FuncionesComunes.NNBoolean(r["ESHIJO_"]);
			GTACOM_ = FuncionesComunes.NNInt16(r["GTACOM_"]);
			GTAVTA_ = FuncionesComunes.NNInt16(r["GTAVTA_"]);
			NRODES_ = FuncionesComunes.NNString(r["NRODES_"]);
			COSREP_ = FuncionesComunes.NNDecimal(r["COSREP_"]);
			PRESEN_ = FuncionesComunes.NNDecimal(r["PRESEN_"]);
			IMPINT_ = FuncionesComunes.NNDecimal(r["IMPINT_"]);
			TRANID_ = FuncionesComunes.NNInt32(r["TRANID_"]);
			COMISI_ = FuncionesComunes.NNDecimal(r["COMISI_"]);
			PREPAR_ = FuncionesComunes.NNDecimal(r["PREPAR_"]);
			PRIORI_ = FuncionesComunes.NNInt16(r["PRIORI_"]);
			LISPRE_ = FuncionesComunes.NNInt16(r["LISPRE_"]);
			AJUSTE_ = FuncionesComunes.NNDecimal(r["AJUSTE_"]);
			VALADI_ = FuncionesComunes.NNDecimal(r["VALADI_"]);
			NOIMPR_ = FuncionesComunes.NNInt16(r["NOIMPR_"]);
			NUMPAD_ = FuncionesComunes.NNInt32(r["NUMPAD_"]);
			PESO_ = FuncionesComunes.NNDecimal(r["PESO_"]);
			UBICAR_ = FuncionesComunes.NNInt32(r["UBICAR_"]);
			ESTADO_ = FuncionesComunes.NNInt16(r["ESTADO_"]);
			USUARI_ = FuncionesComunes.NNInt16(r["USUARI_"]);
			AFESTK_ = FuncionesComunes.NNInt16(r["AFESTK_"]);
			DEPOSI_ = FuncionesComunes.NNInt16(r["DEPOSI_"]);
			FECSTK_ = FuncionesComunes.NNDateTime(r["FECSTK_"]);
			CPRSTK_ = FuncionesComunes.NNInt16(r["CPRSTK_"]);
			DESCPR_ = FuncionesComunes.NNInt16(r["DESCPR_"]);
			CANHIS_ = FuncionesComunes.NNDecimal(r["CANHIS_"]);

		}



		catch (Exception ex)
		{
		}
	}
	/// <summary>
	/// Nueva runs once per instance, from here. A second run would throw, because Columns.Add
	/// rejects a column name already present.
	/// </summary>
	public DETMOVNOCONART(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}
	void Nueva()
	{
		TableName = "DETMOVNOCONART";
		DataColumn COL;
		// Type.GetType with a full type name gives the same type as typeof(int). Each caption is
		// the column name without its trailing underscore.
		COL = Columns.Add("NUMINT_", Type.GetType("System.Int32"));
		COL.Caption = "NUMINT";
		// Eleven columns are non-null: NUMINT_, NUMERO_, CODART_, CTRCOM_, CENCOS_, LISPRE_,
		// UBICAR_, AFESTK_, DEPOSI_, CPRSTK_ and DESCPR_. A row holding DBNull in any of them is
		// rejected when added. SetTable assigns each of them.
		COL.AllowDBNull = false;
		// Stores the pair Key/Secondary on this column; nothing in this class reads it back.
		Columns["NUMINT_"].ExtendedProperties.Add("Key", "Secondary");
		COL = Columns.Add("NUMERO_", Type.GetType("System.Int32"));
		COL.Caption = "NUMERO";
		COL.AllowDBNull = false;
		COL = Columns.Add("ORDEN_", Type.GetType("System.Int16"));
		COL.Caption = "ORDEN";
		COL = Columns.Add("CANTID_", Type.GetType("System.Decimal"));
		COL.Caption = "CANTID";
		COL = Columns.Add("CODART_", Type.GetType("System.String"));
		COL.Caption = "CODART";
		// Assigning a longer string to this column throws ArgumentException. SetTable passes
		// CODART_ through Left with the same 20 before assigning it.
		COL.MaxLength = 20;
		// The string properties start as empty strings (CODART_, DESCRI_, STRDES_, NRODES_), so a
		// new instance holds non-null text in them before any value is set.
		CODART_ = "";
		COL.AllowDBNull = false;
		COL = Columns.Add("DESCRI_", Type.GetType("System.String"));
		COL.Caption = "DESCRI";
		COL.MaxLength = 250;
		DESCRI_ = "";
		COL = Columns.Add("PREUNI_", Type.GetType("System.Decimal"));
		COL.Caption = "PREUNI";
		COL = Columns.Add("FECENT_", Type.GetType("System.DateTime"));
		COL.Caption = "FECENT";
		COL = Columns.Add("CTRCOM_", Type.GetType("System.Int32"));
		COL.Caption = "CTRCOM";
		COL.AllowDBNull = false;
		COL = Columns.Add("CENCOS_", Type.GetType("System.Int16"));
		COL.Caption = "CENCOS";
		COL.AllowDBNull = false;
		COL = Columns.Add("IVA_", Type.GetType("System.Decimal"));
		COL.Caption = "IVA";
		COL = Columns.Add("DESCUE_", Type.GetType("System.Decimal"));
		COL.Caption = "DESCUE";
		COL = Columns.Add("TARA_", Type.GetType("System.Decimal"));
		COL.Caption = "TARA";
		COL = Columns.Add("STRDES_", Type.GetType("System.String"));
		COL.Caption = "STRDES";
		COL.MaxLength = 20;
		STRDES_ = "";
		COL = Columns.Add("ESHIJO_", Type.GetType("System.Boolean"));
		COL.Caption = "ESHIJO";
		COL = Columns.Add("GTACOM_", Type.GetType("System.Int16"));
		COL.Caption = "GTACOM";
		COL = Columns.Add("GTAVTA_", Type.GetType("System.Int16"));
		COL.Caption = "GTAVTA";
		COL = Columns.Add("NRODES_", Type.GetType("System.String"));
		COL.Caption = "NRODES";
		COL.MaxLength = 100;
		NRODES_ = "";
		COL = Columns.Add("COSREP_", Type.GetType("System.Decimal"));
		COL.Caption = "COSREP";
		COL = Columns.Add("PRESEN_", Type.GetType("System.Decimal"));
		COL.Caption = "PRESEN";
		COL = Columns.Add("IMPINT_", Type.GetType("System.Decimal"));
		COL.Caption = "IMPINT";
		COL = Columns.Add("TRANID_", Type.GetType("System.Int32"));
		COL.Caption = "TRANID";
		COL = Columns.Add("COMISI_", Type.GetType("System.Decimal"));
		COL.Caption = "COMISI";
		COL = Columns.Add("PREPAR_", Type.GetType("System.Decimal"));
		COL.Caption = "PREPAR";
		COL = Columns.Add("PRIORI_", Type.GetType("System.Int16"));
		COL.Caption = "PRIORI";
		COL = Columns.Add("LISPRE_", Type.GetType("System.Int16"));
		COL.Caption = "LISPRE";
		COL.AllowDBNull = false;
		COL = Columns.Add("AJUSTE_", Type.GetType("System.Decimal"));
		COL.Caption = "AJUSTE";
		COL = Columns.Add("VALADI_", Type.GetType("System.Decimal"));
		COL.Caption = "VALADI";
		COL = Columns.Add("NOIMPR_", Type.GetType("System.Int16"));
		COL.Caption = "NOIMPR";
		COL = Columns.Add("NUMPAD_", Type.GetType("System.Int32"));
		COL.Caption = "NUMPAD";
		COL = Columns.Add("PESO_", Type.GetType("System.Decimal"));
		COL.Caption = "PESO";
		COL = Columns.Add("UBICAR_", Type.GetType("System.Int32"));
		COL.Caption = "UBICAR";
		COL.AllowDBNull = false;
		COL = Columns.Add("ESTADO_", Type.GetType("System.Int16"));
		COL.Caption = "ESTADO";
		COL = Columns.Add("USUARI_", Type.GetType("System.Int16"));
		COL.Caption = "USUARI";
		COL = Columns.Add("AFESTK_", Type.GetType("System.Int16"));
		COL.Caption = "AFESTK";
		COL.AllowDBNull = false;
		COL = Columns.Add("DEPOSI_", Type.GetType("System.Int16"));
		COL.Caption = "DEPOSI";
		COL.AllowDBNull = false;
		COL = Columns.Add("FECSTK_", Type.GetType("System.DateTime"));
		COL.Caption = "FECSTK";
		COL = Columns.Add("CPRSTK_", Type.GetType("System.Int16"));
		COL.Caption = "CPRSTK";
		COL.AllowDBNull = false;
		COL = Columns.Add("DESCPR_", Type.GetType("System.Int16"));
		COL.Caption = "DESCPR";
		COL.AllowDBNull = false;
		COL = Columns.Add("CANHIS_", Type.GetType("System.Decimal"));
		COL.Caption = "CANHIS";
		// The key is NUMINT_ alone. Setting PrimaryKey also makes that column unique and non-null,
		// so two rows with the same NUMINT_ cannot both be in the table.
		DataColumn[] PrimaryKeyColumns = new DataColumn[1];
		PrimaryKeyColumns[0] = Columns["NUMINT_"];
		PrimaryKey = PrimaryKeyColumns;

		// Each Add stores one key/value pair on a column, for example key CENTROCOS with value
		// NUMERO_ on CENCOS_. This class never reads the pairs, and adding a key already present
		// on the same column throws ArgumentException.
		Columns["CENCOS_"].ExtendedProperties.Add("CENTROCOS", "NUMERO_");
		Columns["DEPOSI_"].ExtendedProperties.Add("DEPOSITO", "NUMERO_");
		Columns["LISPRE_"].ExtendedProperties.Add("LISPRE", "NUMERO_");
		Columns["UBICAR_"].ExtendedProperties.Add("LUGAR", "NUMERO_");
		// CODART_ gets the key Table. CTRCOM_ and NUMERO_ both get the key Field with the value
		// NUMINT_.
		Columns["CODART_"].ExtendedProperties.Add("Table", "PRODUCTO");
		Columns["CTRCOM_"].ExtendedProperties.Add("Field", "NUMINT_");
		Columns["NUMERO_"].ExtendedProperties.Add("Field", "NUMINT_");






	}
}
