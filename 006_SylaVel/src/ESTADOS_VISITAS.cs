using System;
using System.Data;
using Comunes;
using SylaVel;

public class ESTADOS_VISITAS : Tabla
{
	/// <summary>
	/// Propiedad NUMERO.
	/// </summary>
	public Int32 NUMERO_ { get; set; }
	/// <summary>
	/// Propiedad NOMBRE.
	/// </summary>
	public System.String NOMBRE_ { get; set; }
	/// <summary>
	/// Propiedad COLOR.
	/// </summary>
	public System.String COLOR_ { get; set; }
	/// <summary>
	/// Propiedad REPORT.
	/// </summary>
	public Int32 REPORT_ { get; set; }
	/// <summary>
	/// Propiedad PUERTO.
	/// </summary>
	public System.String PUERTO_ { get; set; }
	public override void SetTable()
	{
		Rows.Clear();
		DataRow fwRow = NewRow();
		fwRow[a.ai.뀀()] = NUMERO_;
		fwRow[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 40);
		// Each Left length (40, 10, 250) matches the MaxLength of its column in Nueva. A longer
		// string would be rejected by the column, so change the two numbers together.
		fwRow[a.ai.끆끡()] = FuncionesComunes.Left(COLOR_, 10);
		fwRow[a.ai.뀒끪()] = REPORT_;
		fwRow[a.ai.꿸끂()] = FuncionesComunes.Left(PUERTO_, 250);
		Rows.Add(fwRow);
	}

	public override void SetProperty(DataRow fwRow)
	{
		try {
			if (fwRow == null) fwRow = Rows[0];
			NUMERO_ = FuncionesComunes.NNInt32(fwRow[a.ai.뀀()]);
			NOMBRE_ = FuncionesComunes.NNString(fwRow[a.ai.뀻뀙()]);
			COLOR_ = FuncionesComunes.NNString(fwRow[a.ai.끆끡()]);
			REPORT_ = FuncionesComunes.NNInt32(fwRow[a.ai.뀒끪()]);
			PUERTO_ = FuncionesComunes.NNString(fwRow[a.ai.꿸끂()]);
		} catch (Exception) { }
	}
	
	public ESTADOS_VISITAS(Entorno ENr) : base(ENr) { Nueva(); }

	private void Nueva()
	{
		TableName = a.ai.뀒뀐();
		// NUMERO and REPORT pass the same value to Type.GetType, which differs from the numeric
		// columns of the Int16 tables. Any type change here must keep the Int32 properties and the
		// NNInt32 reads in step.
		DataColumn aaf_NUMERO_ = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
		aaf_NUMERO_.Caption = a.ai.뀧끗();
		aaf_NUMERO_.AllowDBNull = false;
		
		DataColumn aaf_NOMBRE_ = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
		aaf_NOMBRE_.Caption = a.ai.뀧끨();
		aaf_NOMBRE_.MaxLength = 40;
		NOMBRE_ = a.ai.끣();
		
		DataColumn aaf_COLOR_ = Columns.Add(a.ai.끆끡(), Type.GetType(a.ai.뀟끦()));
		aaf_COLOR_.Caption = a.ai.끆끒();
		aaf_COLOR_.MaxLength = 10;
		COLOR_ = a.ai.끣();
		
		DataColumn aaf_REPORT_ = Columns.Add(a.ai.뀒끪(), Type.GetType(a.ai.끮끥()));
		aaf_REPORT_.Caption = a.ai.뀒끕();
		
		DataColumn aaf_PUERTO_ = Columns.Add(a.ai.꿸끂(), Type.GetType(a.ai.뀟끦()));
		aaf_PUERTO_.Caption = a.ai.꿸뀃();
		// With 250, PUERTO has the widest limit in this table. Its Left call in SetTable uses the
		// same figure.
		aaf_PUERTO_.MaxLength = 250;
		PUERTO_ = a.ai.끣();
		
		//primary key of table
		PrimaryKey = new DataColumn[] { Columns[a.ai.뀀()] };
	}
}
