using System;
using System.Data;

public partial class FAE_PED_STOCK : SylaVel.Tabla
{

	public int NUMERO_ { get; set; }
	public int SEMANA_ { get; set; }
	public short DEPOSI_ { get; set; }
	public string ARTICU_ { get; set; }
	public int CANTID_ { get; set; }
	public short DIAENT_ { get; set; }
	public short USUCAR_ { get; set; }
	public DateTime FECCAR_ { get; set; }
	public override void SetTable()
	{
		// The single row is rebuilt from the fields each time; any earlier rows are lost.
		Rows.Clear();
		DataRow r = NewRow();
		r[name1    ] = NUMERO_;		
		r[name2    ] = SEMANA_;		
		r[name3    ] = DEPOSI_;		
		// The item code is cut to 20 characters to match the column's MaxLength, avoiding a length
		// error.
		r[name4    ] = Comunes.FuncionesComunes.Left(ARTICU_, 20);		
		r[name5    ] = CANTID_;		
		r[name6    ] = DIAENT_;		
		r[name7    ] = USUCAR_;		
		r[name8    ] = FECCAR_;		

		Rows.Add(r);
	}


	public override void SetProperty(DataRow r)
	{
		try
		{
			// Without a row argument the first row is read; if none exists the exception is caught
			// and nothing changes.
			if (r == null ) r = Rows[0];
			NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[name1    ]);
			SEMANA_ = Comunes.FuncionesComunes.NNInt32(r[name2    ]);
			DEPOSI_ = Comunes.FuncionesComunes.NNInt16(r[name3    ]);
			ARTICU_ = Comunes.FuncionesComunes.NNString(r[name4    ]);
			CANTID_ = Comunes.FuncionesComunes.NNInt32(r[name5    ]);
			DIAENT_ = Comunes.FuncionesComunes.NNInt16(r[name6    ]);
			USUCAR_ = Comunes.FuncionesComunes.NNInt16(r[name7    ]);
			FECCAR_ = Comunes.FuncionesComunes.NNDateTime(r[name8    ]);

		}
		catch (System.Exception)
		{ }
	}


	public FAE_PED_STOCK(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{

		TableName = name2053;
		DataColumn dc;
		dc = Columns.Add(name1    , Type.GetType(name50000));
		dc.Caption = name2001;
		dc.AllowDBNull = false;
		dc = Columns.Add(name2    , Type.GetType(name50000));
		dc.Caption = name2054;
		dc.AllowDBNull = false;
		dc = Columns.Add(name3    , Type.GetType(name50003));
		dc.Caption = name2038;
		dc.AllowDBNull = false;
		dc = Columns.Add(name4    , Type.GetType(name50002));
		dc.Caption = name2055;
		dc.MaxLength = 20;
		ARTICU_ = string.Empty;
		dc.AllowDBNull = false;
		dc = Columns.Add(name5    , Type.GetType(name50000));
		dc.Caption = name2056;
		dc.AllowDBNull = false;
		dc = Columns.Add(name6    , Type.GetType(name50003));
		dc.Caption = name2057;
		dc.AllowDBNull = false;
		dc = Columns.Add(name7    , Type.GetType(name50003));
		dc.Caption = name2033;
		dc = Columns.Add(name8    , Type.GetType(name50004));
		dc.Caption = name2034;
		dc.AllowDBNull = false;
		DataColumn[] dcColP = new DataColumn[1];
		dcColP[0] = Columns[name1    ];
		// Only the first column is the key, so two rows with the same number clash even when their
		// week, warehouse or item differ.
		PrimaryKey = dcColP;
		// Unlike the other links, this item column's property value is a separate name rather than
		// the first column's name.
		Columns[name4    ].ExtendedProperties.Add(name2059, name2062);
		Columns[name3    ].ExtendedProperties.Add(name2050, name1);
		Columns[name2    ].ExtendedProperties.Add(name2060, name1);
		Columns[name7    ].ExtendedProperties.Add(name2035, name1);
	}
}
