/*
 * Moves one record of the NOMBRE_TABLA table between a DataTable row and typed properties. The
 * record has a NUMERO_ key, PLANFA_ and DEPOSI_ columns, seven int columns from MEDENT_ to
 * MEDTOT_, one-character PROMAN_ and ESVIRT_ fields, and the USUCAR_/FECCAR_ and USUMOD_/FECMOD_
 * pairs. Nueva, run from the constructor, builds the schema. SetTable writes the properties as the
 * table's only row, and SetProperty reads a given row or the first row back.
 */
using System;
using System.Data;

public partial class FAE_PEDIDOS : SylaVel.Tabla
{

	public int NUMERO_ { get; set; }
	public int PLANFA_ { get; set; }
	public short DEPOSI_ { get; set; }
	public int MEDENT_ { get; set; }
	public int CUARTE_ { get; set; }
	public int COSTIL_ { get; set; }
	public int PULPAS_ { get; set; }
	public int CARECH_ { get; set; }
	public int CARESH_ { get; set; }
	public int MEDTOT_ { get; set; }
	public string PROMAN_ { get; set; }
	public short USUCAR_ { get; set; }
	public DateTime FECCAR_ { get; set; }
	public short USUMOD_ { get; set; }
	public DateTime FECMOD_ { get; set; }
	public string ESVIRT_ { get; set; }
	/// <summary>
	/// Every value is copied as stored; MEDTOT_ is not computed from the other int fields here.
	/// Rows.Clear leaves this as the only row.
	/// </summary>
	public override void SetTable()
	{
		Rows.Clear();
		DataRow r = NewRow();
		r[NUMERO_C    ] = NUMERO_;		
		r[PLANFA_C    ] = PLANFA_;		
		r[DEPOSI_C    ] = DEPOSI_;		
		r[MEDENT_C    ] = MEDENT_;		
		r[CUARTE_C    ] = CUARTE_;		
		r[COSTIL_C    ] = COSTIL_;		
		r[PULPAS_C    ] = PULPAS_;		
		r[CARECH_C    ] = CARECH_;		
		r[CARESH_C    ] = CARESH_;		
		r[MEDTOT_C   ] = MEDTOT_;		
		// PROMAN_ and ESVIRT_ are cut with Left to 1, the MaxLength Nueva sets for both columns.
		r[PROMAN_C   ] = Comunes.FuncionesComunes.Left(PROMAN_, 1);		
		r[USUCAR_C   ] = USUCAR_;		
		r[FECCAR_C   ] = FECCAR_;		
		r[USUMOD_C   ] = USUMOD_;		
		r[FECMOD_C   ] = FECMOD_;		
		r[ESVIRT_C   ] = Comunes.FuncionesComunes.Left(ESVIRT_, 1);		

		Rows.Add(r);
	}


	/// <summary>
	/// With r null the first row is used. Any exception, such as Rows[0] on an empty table, is
	/// swallowed, so fields after the failing line keep their previous values.
	/// </summary>
	public override void SetProperty(DataRow r)
	{
		try
		{
			if (r == null ) r = Rows[0];
			NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[NUMERO_C    ]);
			PLANFA_ = Comunes.FuncionesComunes.NNInt32(r[PLANFA_C    ]);
			DEPOSI_ = Comunes.FuncionesComunes.NNInt16(r[DEPOSI_C    ]);
			MEDENT_ = Comunes.FuncionesComunes.NNInt32(r[MEDENT_C    ]);
			CUARTE_ = Comunes.FuncionesComunes.NNInt32(r[CUARTE_C    ]);
			COSTIL_ = Comunes.FuncionesComunes.NNInt32(r[COSTIL_C    ]);
			PULPAS_ = Comunes.FuncionesComunes.NNInt32(r[PULPAS_C    ]);
			CARECH_ = Comunes.FuncionesComunes.NNInt32(r[CARECH_C    ]);
			CARESH_ = Comunes.FuncionesComunes.NNInt32(r[CARESH_C    ]);
			MEDTOT_ = Comunes.FuncionesComunes.NNInt32(r[MEDTOT_C   ]);
			PROMAN_ = Comunes.FuncionesComunes.NNString(r[PROMAN_C   ]);
			USUCAR_ = Comunes.FuncionesComunes.NNInt16(r[USUCAR_C   ]);
			FECCAR_ = Comunes.FuncionesComunes.NNDateTime(r[FECCAR_C   ]);
			USUMOD_ = Comunes.FuncionesComunes.NNInt16(r[USUMOD_C   ]);
			FECMOD_ = Comunes.FuncionesComunes.NNDateTime(r[FECMOD_C   ]);
			ESVIRT_ = Comunes.FuncionesComunes.NNString(r[ESVIRT_C   ]);

		}
		catch (System.Exception)
		{ }
	}


	/// <summary>
	/// The schema is built once, here; a second Nueva call would throw on the duplicate column
	/// names.
	/// </summary>
	public FAE_PEDIDOS(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{

		TableName = NOMBRE_TABLA;
		// Every column except USUCAR_, USUMOD_ and FECMOD_ rejects null. SetTable still writes
		// their typed values, so an unset USUMOD_ becomes 0 and an unset FECMOD_ becomes
		// default(DateTime), never DBNull.
		DataColumn dc;
		dc = Columns.Add(NUMERO_C    , Type.GetType(TIPO_INT32));
		dc.Caption = NUMERO_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(PLANFA_C    , Type.GetType(TIPO_INT32));
		dc.Caption = PLANFA_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(DEPOSI_C    , Type.GetType(TIPO_INT16));
		dc.Caption = DEPOSI_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(MEDENT_C    , Type.GetType(TIPO_INT32));
		dc.Caption = MEDENT_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(CUARTE_C    , Type.GetType(TIPO_INT32));
		dc.Caption = CUARTE_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(COSTIL_C    , Type.GetType(TIPO_INT32));
		dc.Caption = COSTIL_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(PULPAS_C    , Type.GetType(TIPO_INT32));
		dc.Caption = PULPAS_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(CARECH_C    , Type.GetType(TIPO_INT32));
		dc.Caption = CARECH_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(CARESH_C    , Type.GetType(TIPO_INT32));
		dc.Caption = CARESH_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(MEDTOT_C   , Type.GetType(TIPO_INT32));
		dc.Caption = MEDTOT_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(PROMAN_C   , Type.GetType(TIPO_STRING));
		dc.Caption = PROMAN_Caps;
		dc.MaxLength = 1;
		// PROMAN_ and ESVIRT_ start as string.Empty, so their non-null columns receive a value
		// even if a caller never sets them.
		PROMAN_ = string.Empty;
		dc.AllowDBNull = false;
		dc = Columns.Add(USUCAR_C   , Type.GetType(TIPO_INT16));
		dc.Caption = USUCAR_Caps;
		dc = Columns.Add(FECCAR_C   , Type.GetType(TIPO_DATETIME));
		dc.Caption = FECCAR_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(USUMOD_C   , Type.GetType(TIPO_INT16));
		dc.Caption = USUMOD_Caps;
		dc = Columns.Add(FECMOD_C   , Type.GetType(TIPO_DATETIME));
		dc.Caption = FECMOD_Caps;
		dc = Columns.Add(ESVIRT_C   , Type.GetType(TIPO_STRING));
		dc.Caption = ESVIRT_Caps;
		dc.MaxLength = 1;
		ESVIRT_ = string.Empty;
		dc.AllowDBNull = false;
		DataColumn[] dcColP = new DataColumn[1];
		dcColP[0] = Columns[NUMERO_C    ];
		PrimaryKey = dcColP;
		// DEPOSI_ is tagged with name2050 and PLANFA_ with name2051. USUCAR_ and USUMOD_ both use
		// name2035, which is allowed because each column has its own ExtendedProperties
		// collection.
		Columns[DEPOSI_C    ].ExtendedProperties.Add(name2050, NUMERO_C);
		Columns[PLANFA_C    ].ExtendedProperties.Add(name2051, NUMERO_C);
		Columns[USUCAR_C   ].ExtendedProperties.Add(name2035, NUMERO_C);
		Columns[USUMOD_C   ].ExtendedProperties.Add(name2035, NUMERO_C);
	}
}
