/*
 * Maps the five-column DETPLANCUOTAS table to typed properties. Nueva builds the columns from the
 * constructor. SetTable replaces the rows with a single row from the properties, and SetProperty
 * reads a given row, or the first stored row when given null, back into them, stopping quietly at
 * the first failing field.
 */
using System;
using System.Data;
using Comunes;

public class DETPLANCUOTAS : SylaVel.Tabla
{



	public int NUMINT_ { get; set; }
	public int NUMPLA_ { get; set; }
	public Int16 NUMCUO_ { get; set; }
	public DateTime FECVEN_ { get; set; }
	public decimal MONTO_ { get; set; }

	public override void SetTable()
	{



		Rows.Clear();
		DataRow r;
		r = NewRow();
		r["NUMINT_"] = NUMINT_;
		r["NUMPLA_"] = NUMPLA_;
		r["NUMCUO_"] = NUMCUO_;
		r["FECVEN_"] = FECVEN_;
		r["MONTO_"] = MONTO_;




		Rows.Add(r);
	}

	public override void SetProperty(DataRow r)
	{
		try
		{
			if (r == null)
				r = Rows[0];
			NUMINT_ = FuncionesComunes.NNInt32(r["NUMINT_"]);
			NUMPLA_ = FuncionesComunes.NNInt32(r["NUMPLA_"]);
			NUMCUO_ = FuncionesComunes.NNInt16(r["NUMCUO_"]);
			FECVEN_ = FuncionesComunes.NNDateTime(r["FECVEN_"]);
			MONTO_ = FuncionesComunes.NNDecimal(r["MONTO_"]);

		}



		catch (Exception ex)
		{
		}
	}
	public DETPLANCUOTAS(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}
	void Nueva()
	{
		TableName = "DETPLANCUOTAS";
		DataColumn COL;
		COL = Columns.Add("NUMINT_", Type.GetType("System.Int32"));
		COL.Caption = "NUMINT";
		COL.AllowDBNull = false;
		Columns["NUMINT_"].ExtendedProperties.Add("Key", "Secondary");
		COL = Columns.Add("NUMPLA_", Type.GetType("System.Int32"));
		COL.Caption = "NUMPLA";
		COL.AllowDBNull = false;
		// NUMCUO_ is Int16 here, while DETPAGOSCUOTAS declares a column of the same name as Int32.
		// A value copied from that table must fit in an Int16.
		COL = Columns.Add("NUMCUO_", Type.GetType("System.Int16"));
		COL.Caption = "NUMCUO";
		COL = Columns.Add("FECVEN_", Type.GetType("System.DateTime"));
		COL.Caption = "FECVEN";
		COL = Columns.Add("MONTO_", Type.GetType("System.Decimal"));
		COL.Caption = "MONTO";
		// The key is NUMINT_ alone; NUMPLA_ and NUMCUO_ may repeat across rows.
		DataColumn[] PrimaryKeyColumns = new DataColumn[1];
		PrimaryKeyColumns[0] = Columns["NUMINT_"];
		PrimaryKey = PrimaryKeyColumns;

		// Only the pair Table/NUMINT_ is stored on NUMPLA_; nothing here reads it.
		Columns["NUMPLA_"].ExtendedProperties.Add("Table", "NUMINT_");






	}
}
