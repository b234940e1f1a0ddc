using System;
using System.Data;
using Comunes;
using SylaVel;

public class ESTADOS_RELACIONES : Tabla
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
		Rows.Clear();
		DataRow fwRow = NewRow();
		fwRow[a.ai.뀀()] = NUMERO_;
		fwRow[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 40);
		Rows.Add(fwRow);
	}

	public override void SetProperty(DataRow fwRow)
	{
		try {
			if (fwRow == null) fwRow = Rows[0];
			NUMERO_ = FuncionesComunes.NNInt16(fwRow[a.ai.뀀()]);
			NOMBRE_ = FuncionesComunes.NNString(fwRow[a.ai.뀻뀙()]);
		} catch (Exception) { }
	}
	
	public ESTADOS_RELACIONES(Entorno ENr) : base(ENr) { Nueva(); }

	private void Nueva()
	{
		TableName = a.ai.뀒끬();
		DataColumn aaf_NUMERO_ = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.뀧끕()));
		aaf_NUMERO_.Caption = a.ai.뀧끗();
		aaf_NUMERO_.AllowDBNull = false;
		
		DataColumn aaf_NOMBRE_ = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
		aaf_NOMBRE_.Caption = a.ai.뀧끨();
		aaf_NOMBRE_.MaxLength = 40;
		// NOMBRE_ starts from this value and NUMERO_ from 0. A SetTable call before any assignment
		// therefore writes 0 and this value into the row.
		NOMBRE_ = a.ai.끣();
		
		//primary key of table
		PrimaryKey = new DataColumn[] { Columns[a.ai.뀀()] };
	}
}
