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
	public override void SetTable()
	{
		// Earlier rows are discarded, keeping one order row per instance whose key comes from
		// NUMERO_.
		Rows.Clear();
		DataRow r = NewRow();
		r[name1    ] = NUMERO_;		
		r[name2    ] = PLANFA_;		
		r[name3    ] = DEPOSI_;		
		r[name4    ] = MEDENT_;		
		r[name5    ] = CUARTE_;		
		r[name6    ] = COSTIL_;		
		r[name7    ] = PULPAS_;		
		r[name8    ] = CARECH_;		
		r[name9    ] = CARESH_;		
		r[name10   ] = MEDTOT_;		
		// Both one-character flags are cut to one character before storing, matching their
		// MaxLength.
		r[name11   ] = Comunes.FuncionesComunes.Left(PROMAN_, 1);		
		r[name12   ] = USUCAR_;		
		r[name13   ] = FECCAR_;		
		r[name14   ] = USUMOD_;		
		r[name15   ] = FECMOD_;		
		r[name16   ] = Comunes.FuncionesComunes.Left(ESVIRT_, 1);		

		Rows.Add(r);
	}


	public override void SetProperty(DataRow r)
	{
		try
		{
			// Reads the first row when none is given; an empty table makes that lookup throw, and
			// the catch leaves the fields untouched.
			if (r == null ) r = Rows[0];
			NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[name1    ]);
			PLANFA_ = Comunes.FuncionesComunes.NNInt32(r[name2    ]);
			// The warehouse column is Int16 in the schema, so the value is read back as a short.
			DEPOSI_ = Comunes.FuncionesComunes.NNInt16(r[name3    ]);
			MEDENT_ = Comunes.FuncionesComunes.NNInt32(r[name4    ]);
			CUARTE_ = Comunes.FuncionesComunes.NNInt32(r[name5    ]);
			COSTIL_ = Comunes.FuncionesComunes.NNInt32(r[name6    ]);
			PULPAS_ = Comunes.FuncionesComunes.NNInt32(r[name7    ]);
			CARECH_ = Comunes.FuncionesComunes.NNInt32(r[name8    ]);
			CARESH_ = Comunes.FuncionesComunes.NNInt32(r[name9    ]);
			// Each count is read on its own; this total column is not worked out from the others
			// here.
			MEDTOT_ = Comunes.FuncionesComunes.NNInt32(r[name10   ]);
			PROMAN_ = Comunes.FuncionesComunes.NNString(r[name11   ]);
			USUCAR_ = Comunes.FuncionesComunes.NNInt16(r[name12   ]);
			FECCAR_ = Comunes.FuncionesComunes.NNDateTime(r[name13   ]);
			USUMOD_ = Comunes.FuncionesComunes.NNInt16(r[name14   ]);
			FECMOD_ = Comunes.FuncionesComunes.NNDateTime(r[name15   ]);
			ESVIRT_ = Comunes.FuncionesComunes.NNString(r[name16   ]);

		}
		catch (System.Exception)
		{ }
	}


	public FAE_PEDIDOS(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{

		TableName = name2036;
		DataColumn dc;
		dc = Columns.Add(name1    , Type.GetType(name50000));
		dc.Caption = name2001;
		dc.AllowDBNull = false;
		dc = Columns.Add(name2    , Type.GetType(name50000));
		dc.Caption = name2037;
		dc.AllowDBNull = false;
		dc = Columns.Add(name3    , Type.GetType(name50003));
		dc.Caption = name2038;
		// Every count column refuses null, so numeric defaults of zero are written when no value
		// is set.
		dc.AllowDBNull = false;
		dc = Columns.Add(name4    , Type.GetType(name50000));
		dc.Caption = name2039;
		dc.AllowDBNull = false;
		dc = Columns.Add(name5    , Type.GetType(name50000));
		dc.Caption = name2040;
		dc.AllowDBNull = false;
		dc = Columns.Add(name6    , Type.GetType(name50000));
		dc.Caption = name2041;
		dc.AllowDBNull = false;
		dc = Columns.Add(name7    , Type.GetType(name50000));
		dc.Caption = name2042;
		dc.AllowDBNull = false;
		dc = Columns.Add(name8    , Type.GetType(name50000));
		dc.Caption = name2043;
		dc.AllowDBNull = false;
		dc = Columns.Add(name9    , Type.GetType(name50000));
		dc.Caption = name2044;
		dc.AllowDBNull = false;
		dc = Columns.Add(name10   , Type.GetType(name50000));
		dc.Caption = name2045;
		dc.AllowDBNull = false;
		dc = Columns.Add(name11   , Type.GetType(name50002));
		dc.Caption = name2046;
		dc.MaxLength = 1;
		PROMAN_ = string.Empty;
		dc.AllowDBNull = false;
		dc = Columns.Add(name12   , Type.GetType(name50003));
		dc.Caption = name2033;
		dc = Columns.Add(name13   , Type.GetType(name50004));
		dc.Caption = name2034;
		dc.AllowDBNull = false;
		// Modification user and date allow null, unlike the loading user and date, which SetTable
		// still fills from the fields.
		dc = Columns.Add(name14   , Type.GetType(name50003));
		dc.Caption = name2047;
		dc = Columns.Add(name15   , Type.GetType(name50004));
		dc.Caption = name2048;
		dc = Columns.Add(name16   , Type.GetType(name50002));
		dc.Caption = name2049;
		dc.MaxLength = 1;
		ESVIRT_ = string.Empty;
		// Set after the empty default so a new record meets the not-null rule with an empty flag.
		dc.AllowDBNull = false;
		DataColumn[] dcColP = new DataColumn[1];
		dcColP[0] = Columns[name1    ];
		PrimaryKey = dcColP;
		// These properties link the warehouse, plan and both user columns to other tables by the
		// first column's name.
		Columns[name3    ].ExtendedProperties.Add(name2050, name1);
		Columns[name2    ].ExtendedProperties.Add(name2051, name1);
		Columns[name12   ].ExtendedProperties.Add(name2035, name1);
		Columns[name14   ].ExtendedProperties.Add(name2035, name1);
	}
}
