using System;
using System.Data;
using Comunes;
using SylaVel;

public class ESTADOSRMAPRO : Tabla
{
	/// <summary>
	/// Propiedad NUMERO.
	/// </summary>
	public Int16 NUMERO_ { get; set; }
	/// <summary>
	/// Propiedad NOMBRE.
	/// </summary>
	public System.String NOMBRE_ { get; set; }
	/// <summary>
	/// Propiedad COMPRO.
	/// </summary>
	public System.String COMPRO_ { get; set; }
	/// <summary>
	/// Propiedad DEPOSI.
	/// </summary>
	public Int16 DEPOSI_ { get; set; }
	public override void SetTable()
	{
		Rows.Clear();
		DataRow fwRow = NewRow();
		fwRow[a.ai.뀀()] = NUMERO_;
		fwRow[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 40);
		fwRow[a.ai.뀍()] = FuncionesComunes.Left(COMPRO_, 3);
		fwRow[a.ai.뀣뀗()] = DEPOSI_;
		Rows.Add(fwRow);
	}

	public override void SetProperty(DataRow fwRow)
	{
		try {
			// Passing null reads Rows[0]. If the table is empty, that throws and is silently
			// caught, leaving all four properties unchanged.
			if (fwRow == null) fwRow = Rows[0];
			NUMERO_ = FuncionesComunes.NNInt16(fwRow[a.ai.뀀()]);
			NOMBRE_ = FuncionesComunes.NNString(fwRow[a.ai.뀻뀙()]);
			COMPRO_ = FuncionesComunes.NNString(fwRow[a.ai.뀍()]);
			DEPOSI_ = FuncionesComunes.NNInt16(fwRow[a.ai.뀣뀗()]);
		} catch (Exception) { }
	}
	
	public ESTADOSRMAPRO(Entorno ENr) : base(ENr) { Nueva(); }

	private void Nueva()
	{
		TableName = a.ai.뀒끔();
		DataColumn aaf_NUMERO_ = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.뀧끕()));
		aaf_NUMERO_.Caption = a.ai.뀧끗();
		aaf_NUMERO_.AllowDBNull = false;
		
		DataColumn aaf_NOMBRE_ = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
		aaf_NOMBRE_.Caption = a.ai.뀧끨();
		aaf_NOMBRE_.MaxLength = 40;
		NOMBRE_ = a.ai.끣();
		
		DataColumn aaf_COMPRO_ = Columns.Add(a.ai.뀍(), Type.GetType(a.ai.뀟끦()));
		aaf_COMPRO_.Caption = a.ai.끆끯();
		// This 3 and the Left length in SetTable must stay equal, or an assignment longer than the
		// limit is rejected by the column.
		aaf_COMPRO_.MaxLength = 3;
		COMPRO_ = a.ai.끣();
		
		DataColumn aaf_DEPOSI_ = Columns.Add(a.ai.뀣뀗(), Type.GetType(a.ai.뀧끕()));
		aaf_DEPOSI_.Caption = a.ai.뀣끭();
		
		//primary key of table
		PrimaryKey = new DataColumn[] { Columns[a.ai.뀀()] };
	}
}
