/*
 * Keeps one numbered, named record in a DataTable. The constructor builds the columns and the key
 * on NUMERO, SetTable writes the properties into a single row, and SetProperty reads a row back
 * into the properties.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;

public class ESTADOSNOCON : Tabla
{
	/// <summary>
	/// Propiedad NUMERO.
	/// </summary>
	public Int16 NUMERO_ { get; set; }
	/// <summary>
	/// Propiedad NOMBRE.
	/// </summary>
	public System.String NOMBRE_ { get; set; }
	public override void SetTable()
	{
		// Clearing first leaves one row at most. Without it, a second call with the same NUMERO_
		// would break the primary key on that column.
		Rows.Clear();
		DataRow fwRow = NewRow();
		fwRow[a.ai.뀀()] = NUMERO_;
		fwRow[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 40);
		Rows.Add(fwRow);
	}

	public override void SetProperty(DataRow fwRow)
	{
		try {
			// A null argument selects the row SetTable left at index 0. On an empty table that
			// lookup throws, the catch swallows the error, and both properties keep their previous
			// values.
			if (fwRow == null) fwRow = Rows[0];
			NUMERO_ = FuncionesComunes.NNInt16(fwRow[a.ai.뀀()]);
			NOMBRE_ = FuncionesComunes.NNString(fwRow[a.ai.뀻뀙()]);
		} catch (Exception) { }
	}
	
	public ESTADOSNOCON(Entorno ENr) : base(ENr) { Nueva(); }

	private void Nueva()
	{
		TableName = a.ai.뀒뀳();
		DataColumn aaf_NUMERO_ = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.뀧끕()));
		aaf_NUMERO_.Caption = a.ai.뀧끗();
		aaf_NUMERO_.AllowDBNull = false;
		
		DataColumn aaf_NOMBRE_ = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
		aaf_NOMBRE_.Caption = a.ai.뀧끨();
		// MaxLength makes the column reject longer strings, so keep this 40 equal to the length
		// passed to Left in SetTable.
		aaf_NOMBRE_.MaxLength = 40;
		NOMBRE_ = a.ai.끣();
		
		//primary key of table
		PrimaryKey = new DataColumn[] { Columns[a.ai.뀀()] };
	}
}
