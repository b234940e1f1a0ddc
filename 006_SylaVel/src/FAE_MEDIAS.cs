/*
 * Moves one record of the NOMBRE_TABLA table between a DataTable row and typed properties. The
 * constructor runs Nueva to build the columns, captions, length limits, null rules and the NUMERO_
 * primary key. SetTable replaces the table's rows with a single row built from the properties, and
 * SetProperty copies a given row, or the first row, back into them. Set the properties before
 * calling SetTable, and make sure a row exists before calling SetProperty with null.
 */
using System;
using System.Data;

public partial class FAE_MEDIAS : SylaVel.Tabla
{

	public int NUMERO_ { get; set; }
	public int FAENA_ { get; set; }
	public int TROPA_ { get; set; }
	public int CORREL_ { get; set; }
	public int GARRON_ { get; set; }
	public decimal KILOS_ { get; set; }
	public string TIPIFI_ { get; set; }
	public string CLASE_ { get; set; }
	public short GORDUR_ { get; set; }
	public string DC_ { get; set; }
	public decimal KGDECO_ { get; set; }
	public string DESTIN_ { get; set; }
	public decimal PREKG_ { get; set; }
	public decimal SUBTOT_ { get; set; }
	public decimal FLETE_ { get; set; }
	public decimal COSCUA_ { get; set; }
	public decimal TOTAL_ { get; set; }
	/// <summary>
	/// Rows.Clear runs first, so afterwards the table holds exactly this one row, and the NUMERO_
	/// primary key can never see a second row with the same number.
	/// </summary>
	public override void SetTable()
	{
		Rows.Clear();
		DataRow r = NewRow();
		r[NUMERO_C    ] = NUMERO_;		
		r[FAENA_C    ] = FAENA_;		
		r[TROPA_C    ] = TROPA_;		
		r[CORREL_C    ] = CORREL_;		
		r[GARRON_C    ] = GARRON_;		
		r[KILOS_C    ] = KILOS_;		
		// Each string goes through Left with the same length Nueva gave its column as MaxLength
		// (2, 1, 10 and 1), so each pair of numbers must be changed together.
		r[TIPIFI_C    ] = Comunes.FuncionesComunes.Left(TIPIFI_, 2);		
		r[CLASE_C    ] = Comunes.FuncionesComunes.Left(CLASE_, 1);		
		r[GORDUR_C    ] = GORDUR_;		
		r[DC_C   ] = Comunes.FuncionesComunes.Left(DC_, 10);		
		r[KGDECO_C   ] = KGDECO_;		
		r[DESTIN_C   ] = Comunes.FuncionesComunes.Left(DESTIN_, 1);		
		r[PREKG_C   ] = PREKG_;		
		r[SUBTOT_C   ] = SUBTOT_;		
		r[FLETE_C   ] = FLETE_;		
		r[COSCUA_C   ] = COSCUA_;		
		r[TOTAL_C   ] = TOTAL_;		

		Rows.Add(r);
	}


	/// <summary>
	/// With r null the first row is read, so a call right after SetTable reads back what was just
	/// written. Any exception is swallowed, including Rows[0] on an empty table. Properties
	/// assigned before the failing line keep their new values, and the rest keep their old ones.
	/// </summary>
	public override void SetProperty(DataRow r)
	{
		try
		{
			if (r == null ) r = Rows[0];
			NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[NUMERO_C    ]);
			FAENA_ = Comunes.FuncionesComunes.NNInt32(r[FAENA_C    ]);
			TROPA_ = Comunes.FuncionesComunes.NNInt32(r[TROPA_C    ]);
			CORREL_ = Comunes.FuncionesComunes.NNInt32(r[CORREL_C    ]);
			GARRON_ = Comunes.FuncionesComunes.NNInt32(r[GARRON_C    ]);
			KILOS_ = Comunes.FuncionesComunes.NNDecimal(r[KILOS_C    ]);
			TIPIFI_ = Comunes.FuncionesComunes.NNString(r[TIPIFI_C    ]);
			CLASE_ = Comunes.FuncionesComunes.NNString(r[CLASE_C    ]);
			GORDUR_ = Comunes.FuncionesComunes.NNInt16(r[GORDUR_C    ]);
			DC_ = Comunes.FuncionesComunes.NNString(r[DC_C   ]);
			KGDECO_ = Comunes.FuncionesComunes.NNDecimal(r[KGDECO_C   ]);
			DESTIN_ = Comunes.FuncionesComunes.NNString(r[DESTIN_C   ]);
			PREKG_ = Comunes.FuncionesComunes.NNDecimal(r[PREKG_C   ]);
			SUBTOT_ = Comunes.FuncionesComunes.NNDecimal(r[SUBTOT_C   ]);
			FLETE_ = Comunes.FuncionesComunes.NNDecimal(r[FLETE_C   ]);
			COSCUA_ = Comunes.FuncionesComunes.NNDecimal(r[COSCUA_C   ]);
			TOTAL_ = Comunes.FuncionesComunes.NNDecimal(r[TOTAL_C   ]);

		}
		catch (System.Exception)
		{ }
	}


	/// <summary>
	/// Nueva must run only once per instance; a second run would add column names that already
	/// exist and throw.
	/// </summary>
	public FAE_MEDIAS(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{

		TableName = NOMBRE_TABLA;
		// Columns are added in this order. Only NUMERO_, FAENA_, CORREL_, KILOS_ and DESTIN_ set
		// AllowDBNull to false; every other column accepts DBNull.
		DataColumn dc;
		dc = Columns.Add(NUMERO_C    , Type.GetType(TIPO_INT32));
		dc.Caption = NUMERO_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(FAENA_C    , Type.GetType(TIPO_INT32));
		dc.Caption = FAENA_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(TROPA_C    , Type.GetType(TIPO_INT32));
		dc.Caption = TROPA_Caps;
		dc = Columns.Add(CORREL_C    , Type.GetType(TIPO_INT32));
		dc.Caption = CORREL_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(GARRON_C    , Type.GetType(TIPO_INT32));
		dc.Caption = GARRON_Caps;
		dc = Columns.Add(KILOS_C    , Type.GetType(TIPO_DECIMAL));
		dc.Caption = KILOS_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(TIPIFI_C    , Type.GetType(TIPO_STRING));
		dc.Caption = TIPIFI_Caps;
		dc.MaxLength = 2;
		// String properties start as string.Empty, not null. A SetTable on a fresh instance
		// therefore hands Left empty strings, including DESTIN_, whose column rejects null.
		TIPIFI_ = string.Empty;
		dc = Columns.Add(CLASE_C    , Type.GetType(TIPO_STRING));
		dc.Caption = CLASE_Caps;
		dc.MaxLength = 1;
		CLASE_ = string.Empty;
		dc = Columns.Add(GORDUR_C    , Type.GetType(TIPO_INT16));
		dc.Caption = GORDUR_Caps;
		dc = Columns.Add(DC_C   , Type.GetType(TIPO_STRING));
		dc.Caption = DC_Caps;
		dc.MaxLength = 10;
		DC_ = string.Empty;
		dc = Columns.Add(KGDECO_C   , Type.GetType(TIPO_DECIMAL));
		dc.Caption = KGDECO_Caps;
		dc = Columns.Add(DESTIN_C   , Type.GetType(TIPO_STRING));
		dc.Caption = DESTIN_Caps;
		dc.MaxLength = 1;
		DESTIN_ = string.Empty;
		dc.AllowDBNull = false;
		dc = Columns.Add(PREKG_C   , Type.GetType(TIPO_DECIMAL));
		dc.Caption = PREKG_Caps;
		dc = Columns.Add(SUBTOT_C   , Type.GetType(TIPO_DECIMAL));
		dc.Caption = SUBTOT_Caps;
		dc = Columns.Add(FLETE_C   , Type.GetType(TIPO_DECIMAL));
		dc.Caption = FLETE_Caps;
		dc = Columns.Add(COSCUA_C   , Type.GetType(TIPO_DECIMAL));
		dc.Caption = COSCUA_Caps;
		dc = Columns.Add(TOTAL_C   , Type.GetType(TIPO_DECIMAL));
		dc.Caption = TOTAL_Caps;
		DataColumn[] dcColP = new DataColumn[1];
		dcColP[0] = Columns[NUMERO_C    ];
		PrimaryKey = dcColP;
		// FAENA_ and TROPA_ carry extended properties under the keys name2018 and name2019, whose
		// value is the NUMERO_ column name. ExtendedProperties.Add throws if a key already exists
		// on that column.
		Columns[FAENA_C    ].ExtendedProperties.Add(name2018, NUMERO_C);
		Columns[TROPA_C    ].ExtendedProperties.Add(name2019, NUMERO_C);
	}
}
