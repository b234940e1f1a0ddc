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
	public override void SetTable()
	{
		// Everything is cleared first, so after this call the table holds exactly one row built
		// from the current field values; rows added earlier are dropped.
		Rows.Clear();
		DataRow r = NewRow();
		r[name1    ] = NUMERO_;		
		r[name2    ] = FAENA_;		
		r[name3    ] = TROPA_;		
		r[name4    ] = CORREL_;		
		r[name5    ] = GARRON_;		
		r[name6    ] = KILOS_;		
		// The text is cut to the column's MaxLength of 2 before assignment, since a longer string
		// would be rejected by the column.
		r[name7    ] = Comunes.FuncionesComunes.Left(TIPIFI_, 2);		
		r[name8    ] = Comunes.FuncionesComunes.Left(CLASE_, 1);		
		r[name9    ] = GORDUR_;		
		r[name10   ] = Comunes.FuncionesComunes.Left(DC_, 10);		
		r[name11   ] = KGDECO_;		
		r[name12   ] = Comunes.FuncionesComunes.Left(DESTIN_, 1);		
		r[name13   ] = PREKG_;		
		r[name14   ] = SUBTOT_;		
		r[name15   ] = FLETE_;		
		r[name16   ] = COSCUA_;		
		r[name17   ] = TOTAL_;		

		Rows.Add(r);
	}


	public override void SetProperty(DataRow r)
	{
		try
		{
			// With no row given, the first row is read; on an empty table that lookup throws and
			// the catch below leaves every field unchanged.
			if (r == null ) r = Rows[0];
			// The NN helpers turn database nulls into typed values, so nullable columns come back
			// as plain values and a null can no longer be told apart from them.
			NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[name1    ]);
			FAENA_ = Comunes.FuncionesComunes.NNInt32(r[name2    ]);
			TROPA_ = Comunes.FuncionesComunes.NNInt32(r[name3    ]);
			CORREL_ = Comunes.FuncionesComunes.NNInt32(r[name4    ]);
			GARRON_ = Comunes.FuncionesComunes.NNInt32(r[name5    ]);
			KILOS_ = Comunes.FuncionesComunes.NNDecimal(r[name6    ]);
			TIPIFI_ = Comunes.FuncionesComunes.NNString(r[name7    ]);
			CLASE_ = Comunes.FuncionesComunes.NNString(r[name8    ]);
			GORDUR_ = Comunes.FuncionesComunes.NNInt16(r[name9    ]);
			DC_ = Comunes.FuncionesComunes.NNString(r[name10   ]);
			KGDECO_ = Comunes.FuncionesComunes.NNDecimal(r[name11   ]);
			DESTIN_ = Comunes.FuncionesComunes.NNString(r[name12   ]);
			PREKG_ = Comunes.FuncionesComunes.NNDecimal(r[name13   ]);
			SUBTOT_ = Comunes.FuncionesComunes.NNDecimal(r[name14   ]);
			FLETE_ = Comunes.FuncionesComunes.NNDecimal(r[name15   ]);
			COSCUA_ = Comunes.FuncionesComunes.NNDecimal(r[name16   ]);
			TOTAL_ = Comunes.FuncionesComunes.NNDecimal(r[name17   ]);

		}
		catch (System.Exception)
		{ }
	}


	public FAE_MEDIAS(SylaVel.Entorno ENr) : base(ENr)
	{
		// The columns must exist before SetTable or SetProperty index them by name, so the schema
		// is built during construction.
		Nueva();
	}

	private void Nueva()
	{

		TableName = name2000;
		DataColumn dc;
		dc = Columns.Add(name1    , Type.GetType(name50000));
		dc.Caption = name2001;
		dc.AllowDBNull = false;
		dc = Columns.Add(name2    , Type.GetType(name50000));
		dc.Caption = name2002;
		dc.AllowDBNull = false;
		dc = Columns.Add(name3    , Type.GetType(name50000));
		dc.Caption = name2003;
		dc = Columns.Add(name4    , Type.GetType(name50000));
		dc.Caption = name2004;
		dc.AllowDBNull = false;
		dc = Columns.Add(name5    , Type.GetType(name50000));
		dc.Caption = name2005;
		dc = Columns.Add(name6    , Type.GetType(name50001));
		dc.Caption = name2006;
		dc.AllowDBNull = false;
		dc = Columns.Add(name7    , Type.GetType(name50002));
		dc.Caption = name2007;
		// This MaxLength and the Left length in SetTable must stay equal, or writes will throw or
		// cut the text differently.
		dc.MaxLength = 2;
		// Text fields start empty rather than null so SetTable has a value to write before any row
		// has been loaded.
		TIPIFI_ = string.Empty;
		dc = Columns.Add(name8    , Type.GetType(name50002));
		dc.Caption = name2008;
		dc.MaxLength = 1;
		CLASE_ = string.Empty;
		dc = Columns.Add(name9    , Type.GetType(name50003));
		dc.Caption = name2009;
		dc = Columns.Add(name10   , Type.GetType(name50002));
		dc.Caption = name2010;
		dc.MaxLength = 10;
		DC_ = string.Empty;
		dc = Columns.Add(name11   , Type.GetType(name50001));
		dc.Caption = name2011;
		dc = Columns.Add(name12   , Type.GetType(name50002));
		dc.Caption = name2012;
		dc.MaxLength = 1;
		DESTIN_ = string.Empty;
		// Set after the string default, so a record built and saved without a destination still
		// passes the not-null check with an empty string.
		dc.AllowDBNull = false;
		dc = Columns.Add(name13   , Type.GetType(name50001));
		dc.Caption = name2013;
		dc = Columns.Add(name14   , Type.GetType(name50001));
		dc.Caption = name2014;
		dc = Columns.Add(name15   , Type.GetType(name50001));
		dc.Caption = name2015;
		dc = Columns.Add(name16   , Type.GetType(name50001));
		dc.Caption = name2016;
		dc = Columns.Add(name17   , Type.GetType(name50001));
		dc.Caption = name2017;
		DataColumn[] dcColP = new DataColumn[1];
		dcColP[0] = Columns[name1    ];
		// A single-column key on the first field; adding a second row with the same number throws
		// a constraint error.
		PrimaryKey = dcColP;
		// These extended properties tie the columns to other tables through the first column's
		// name; the key strings must match what reads them.
		Columns[name2    ].ExtendedProperties.Add(name2018, name1);
		Columns[name3    ].ExtendedProperties.Add(name2019, name1);
	}
}
