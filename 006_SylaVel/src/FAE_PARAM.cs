using System;
using System.Data;

public partial class FAE_PARAM : SylaVel.Tabla
{

	public int NUMERO_ { get; set; }
	public DateTime VIGDES_ { get; set; }
	public string MODCOM_ { get; set; }
	public string PARTIP_ { get; set; }
	public string PARPIE_ { get; set; }
	public decimal FLEBAS_ { get; set; }
	public decimal FLEKM_ { get; set; }
	public decimal KMS_ { get; set; }
	public string PARMO_ { get; set; }
	public decimal TARCUA_ { get; set; }
	public string BASCUA_ { get; set; }
	public decimal TCUSD_ { get; set; }
	public string OBSERV_ { get; set; }
	public short USUCAR_ { get; set; }
	public DateTime FECCAR_ { get; set; }
	public override void SetTable()
	{
		// The table is rebuilt as a single row on each call, so it always holds just one parameter
		// record.
		Rows.Clear();
		DataRow r = NewRow();
		r[name1    ] = NUMERO_;		
		r[name2    ] = VIGDES_;		
		r[name3    ] = Comunes.FuncionesComunes.Left(MODCOM_, 1);		
		// Passing int.MaxValue keeps the whole string; it matches the unlimited MaxLength set on
		// these columns.
		r[name4    ] = Comunes.FuncionesComunes.Left(PARTIP_, int.MaxValue);		
		r[name5    ] = Comunes.FuncionesComunes.Left(PARPIE_, int.MaxValue);		
		r[name6    ] = FLEBAS_;		
		r[name7    ] = FLEKM_;		
		r[name8    ] = KMS_;		
		r[name9    ] = Comunes.FuncionesComunes.Left(PARMO_, int.MaxValue);		
		r[name10   ] = TARCUA_;		
		r[name11   ] = Comunes.FuncionesComunes.Left(BASCUA_, 1);		
		r[name12   ] = TCUSD_;		
		r[name13   ] = Comunes.FuncionesComunes.Left(OBSERV_, int.MaxValue);		
		r[name14   ] = USUCAR_;		
		r[name15   ] = FECCAR_;		

		Rows.Add(r);
	}


	public override void SetProperty(DataRow r)
	{
		try
		{
			// A null argument means read the first row, which must exist; otherwise the exception
			// is caught and the fields keep their values.
			if (r == null ) r = Rows[0];
			NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[name1    ]);
			// Dates pass through the NN helper like the other fields, so a null value in a date
			// column does not stop the rest of the row from being read.
			VIGDES_ = Comunes.FuncionesComunes.NNDateTime(r[name2    ]);
			MODCOM_ = Comunes.FuncionesComunes.NNString(r[name3    ]);
			PARTIP_ = Comunes.FuncionesComunes.NNString(r[name4    ]);
			PARPIE_ = Comunes.FuncionesComunes.NNString(r[name5    ]);
			FLEBAS_ = Comunes.FuncionesComunes.NNDecimal(r[name6    ]);
			FLEKM_ = Comunes.FuncionesComunes.NNDecimal(r[name7    ]);
			KMS_ = Comunes.FuncionesComunes.NNDecimal(r[name8    ]);
			PARMO_ = Comunes.FuncionesComunes.NNString(r[name9    ]);
			TARCUA_ = Comunes.FuncionesComunes.NNDecimal(r[name10   ]);
			BASCUA_ = Comunes.FuncionesComunes.NNString(r[name11   ]);
			TCUSD_ = Comunes.FuncionesComunes.NNDecimal(r[name12   ]);
			OBSERV_ = Comunes.FuncionesComunes.NNString(r[name13   ]);
			USUCAR_ = Comunes.FuncionesComunes.NNInt16(r[name14   ]);
			FECCAR_ = Comunes.FuncionesComunes.NNDateTime(r[name15   ]);

		}
		catch (System.Exception)
		{ }
	}


	public FAE_PARAM(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{

		TableName = name2020;
		DataColumn dc;
		dc = Columns.Add(name1    , Type.GetType(name50000));
		dc.Caption = name2001;
		dc.AllowDBNull = false;
		dc = Columns.Add(name2    , Type.GetType(name50004));
		dc.Caption = name2021;
		// This date column and the creation date below refuse nulls, so a DateTime left at its
		// default is stored rather than rejected.
		dc.AllowDBNull = false;
		dc = Columns.Add(name3    , Type.GetType(name50002));
		dc.Caption = name2022;
		dc.MaxLength = 1;
		MODCOM_ = string.Empty;
		dc.AllowDBNull = false;
		dc = Columns.Add(name4    , Type.GetType(name50002));
		dc.Caption = name2023;
		// A string column's MaxLength of int.MaxValue sets no practical limit and must stay in
		// step with the Left call in SetTable.
		dc.MaxLength = int.MaxValue;
		PARTIP_ = string.Empty;
		dc = Columns.Add(name5    , Type.GetType(name50002));
		dc.Caption = name2024;
		dc.MaxLength = int.MaxValue;
		PARPIE_ = string.Empty;
		dc = Columns.Add(name6    , Type.GetType(name50001));
		dc.Caption = name2025;
		dc = Columns.Add(name7    , Type.GetType(name50001));
		dc.Caption = name2026;
		dc = Columns.Add(name8    , Type.GetType(name50001));
		dc.Caption = name2027;
		dc = Columns.Add(name9    , Type.GetType(name50002));
		dc.Caption = name2028;
		dc.MaxLength = int.MaxValue;
		PARMO_ = string.Empty;
		dc = Columns.Add(name10   , Type.GetType(name50001));
		dc.Caption = name2029;
		dc = Columns.Add(name11   , Type.GetType(name50002));
		dc.Caption = name2030;
		dc.MaxLength = 1;
		BASCUA_ = string.Empty;
		// One-character code that may not be null; the empty default set just above lets a new
		// record pass this check.
		dc.AllowDBNull = false;
		dc = Columns.Add(name12   , Type.GetType(name50001));
		dc.Caption = name2031;
		dc = Columns.Add(name13   , Type.GetType(name50002));
		dc.Caption = name2032;
		dc.MaxLength = int.MaxValue;
		OBSERV_ = string.Empty;
		dc = Columns.Add(name14   , Type.GetType(name50003));
		dc.Caption = name2033;
		dc = Columns.Add(name15   , Type.GetType(name50004));
		dc.Caption = name2034;
		dc.AllowDBNull = false;
		DataColumn[] dcColP = new DataColumn[1];
		dcColP[0] = Columns[name1    ];
		PrimaryKey = dcColP;
		// The loading-user column is linked to another table through the first column's name.
		Columns[name14   ].ExtendedProperties.Add(name2035, name1);
	}
}
