/*
 * Maps the six-column DETPAGOSCUOTAS table to typed properties. The constructor builds the columns
 * through Nueva before either method can index them by name. SetTable clears the table and adds
 * one row from the properties, and SetProperty copies a given row, or the first stored row when
 * given null, back into them. An exception during that copy is caught and leaves the remaining
 * properties as they were.
 */
using System;
using System.Data;
using Comunes;

public class DETPAGOSCUOTAS : SylaVel.Tabla
{



	public int NUMINT_ { get; set; }
	public int NUMCUO_ { get; set; }
	public int ASIENT_ { get; set; }
	public decimal MONTO_ { get; set; }
	public DateTime FECHA_ { get; set; }
	public decimal TASINT_ { get; set; }

	public override void SetTable()
	{



		Rows.Clear();
		DataRow r;
		r = NewRow();
		r["NUMINT_"] = NUMINT_;
		r["NUMCUO_"] = NUMCUO_;
		r["ASIENT_"] = ASIENT_;
		r["MONTO_"] = MONTO_;
		r["FECHA_"] = FECHA_;
		r["TASINT_"] = TASINT_;




		Rows.Add(r);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			if (r == null)
				r = Rows[0];
			NUMINT_ = FuncionesComunes.NNInt32(r["NUMINT_"]);
			NUMCUO_ = FuncionesComunes.NNInt32(r["NUMCUO_"]);
			ASIENT_ = FuncionesComunes.NNInt32(r["ASIENT_"]);
			MONTO_ = FuncionesComunes.NNDecimal(r["MONTO_"]);
			FECHA_ = FuncionesComunes.NNDateTime(r["FECHA_"]);
			TASINT_ = FuncionesComunes.NNDecimal(r["TASINT_"]);

		}



		catch (Exception ex)
		{
		}
	}
	public DETPAGOSCUOTAS(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}
	void Nueva()
	{
		TableName = "DETPAGOSCUOTAS";
		DataColumn COL;
		COL = Columns.Add("NUMINT_", Type.GetType("System.Int32"));
		COL.Caption = "NUMINT";
		COL.AllowDBNull = false;
		Columns["NUMINT_"].ExtendedProperties.Add("Key", "Secondary");
		COL = Columns.Add("NUMCUO_", Type.GetType("System.Int32"));
		COL.Caption = "NUMCUO";
		COL.AllowDBNull = false;
		// ASIENT_ rejects DBNull like NUMINT_ and NUMCUO_. MONTO_, FECHA_ and TASINT_ accept it,
		// although SetTable always writes a value into them.
		COL = Columns.Add("ASIENT_", Type.GetType("System.Int32"));
		COL.Caption = "ASIENT";
		COL.AllowDBNull = false;
		COL = Columns.Add("MONTO_", Type.GetType("System.Decimal"));
		COL.Caption = "MONTO";
		COL = Columns.Add("FECHA_", Type.GetType("System.DateTime"));
		COL.Caption = "FECHA";
		COL = Columns.Add("TASINT_", Type.GetType("System.Decimal"));
		COL.Caption = "TASINT";
		// NUMINT_ alone is the key, so NUMCUO_ and ASIENT_ may repeat across rows.
		DataColumn[] PrimaryKeyColumns = new DataColumn[1];
		PrimaryKeyColumns[0] = Columns["NUMINT_"];
		PrimaryKey = PrimaryKeyColumns;

		// Stores Field/ASIENT_ on ASIENT_ and MOVPAGOS/NUMINT_ on NUMCUO_; this class does not
		// read them.
		Columns["ASIENT_"].ExtendedProperties.Add("Field", "ASIENT_");
		Columns["NUMCUO_"].ExtendedProperties.Add("MOVPAGOS", "NUMINT_");






	}
}
