/*
 * Maps the five-column DETOFERTA table to typed properties. The constructor builds the schema
 * through Nueva; SetTable replaces the contents with one row from the properties, and SetProperty
 * reads a row, or the first stored row when given null, back into them. An exception in
 * SetProperty is caught and leaves the later properties unchanged.
 */
using System;
using System.Data;
using Comunes;

public class DETOFERTA : SylaVel.Tabla
{



	public int NUMINT_ { get; set; }
	public int NUMOFE_ { get; set; }
	public string CODART_ { get; set; }
	public decimal PORCEN_ { get; set; }
	public decimal COSREP_ { get; set; }

	public override void SetTable()
	{



		Rows.Clear();
		DataRow r;
		r = NewRow();
		r["NUMINT_"] = NUMINT_;
		r["NUMOFE_"] = NUMOFE_;
		r["CODART_"] = FuncionesComunes.Left(CODART_, 20);
		r["PORCEN_"] = PORCEN_;
		r["COSREP_"] = COSREP_;




		Rows.Add(r);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			if (r == null)
				r = Rows[0];
			NUMINT_ = FuncionesComunes.NNInt32(r["NUMINT_"]);
			NUMOFE_ = FuncionesComunes.NNInt32(r["NUMOFE_"]);
			CODART_ = FuncionesComunes.NNString(r["CODART_"]);
			PORCEN_ = FuncionesComunes.NNDecimal(r["PORCEN_"]);
			COSREP_ = FuncionesComunes.NNDecimal(r["COSREP_"]);

		}



		catch (Exception ex)
		{
		}
	}
	public DETOFERTA(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}
	void Nueva()
	{
		TableName = "DETOFERTA";
		DataColumn COL;
		COL = Columns.Add("NUMINT_", Type.GetType("System.Int32"));
		COL.Caption = "NUMINT";
		COL.AllowDBNull = false;
		COL = Columns.Add("NUMOFE_", Type.GetType("System.Int32"));
		COL.Caption = "NUMOFE";
		COL.AllowDBNull = false;
		COL = Columns.Add("CODART_", Type.GetType("System.String"));
		COL.Caption = "CODART";
		COL.MaxLength = 20;
		CODART_ = "";
		COL.AllowDBNull = false;
		COL = Columns.Add("PORCEN_", Type.GetType("System.Decimal"));
		COL.Caption = "PORCEN";
		COL = Columns.Add("COSREP_", Type.GetType("System.Decimal"));
		COL.Caption = "COSREP";
		// Unlike the single-column keys in the other detail tables, this key joins NUMINT_ and
		// NUMOFE_. Only the pair must be unique, so two rows may share either value alone.
		DataColumn[] PrimaryKeyColumns = new DataColumn[2];
		PrimaryKeyColumns[0] = Columns["NUMINT_"];
		PrimaryKeyColumns[1] = Columns["NUMOFE_"];
		PrimaryKey = PrimaryKeyColumns;

		// Only stored pairs: Table/PRODUCTO on CODART_ and Field/NUMERO_ on NUMOFE_. This class
		// does not read them.
		Columns["CODART_"].ExtendedProperties.Add("Table", "PRODUCTO");
		Columns["NUMOFE_"].ExtendedProperties.Add("Field", "NUMERO_");






	}
}
