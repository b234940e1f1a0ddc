/*
 * Moves one record of the NOMBRE_TABLA table, keyed by NUMERO_, between a DataTable row and typed
 * properties. Nueva, called from the constructor, builds the schema. SetTable writes the
 * properties as the table's only row, and SetProperty reads a given row, or the first row, back
 * and swallows any failure.
 */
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
		Rows.Clear();
		DataRow r = NewRow();
		r[NUMERO_C    ] = NUMERO_;		
		r[SEMANA_C    ] = SEMANA_;		
		r[DEPOSI_C    ] = DEPOSI_;		
		// Left with 20 matches the MaxLength of 20 set on the ARTICU_ column, so the two must
		// change together.
		r[ARTICU_C    ] = Comunes.FuncionesComunes.Left(ARTICU_, 20);		
		r[CANTID_C    ] = CANTID_;		
		r[DIAENT_C    ] = DIAENT_;		
		r[USUCAR_C    ] = USUCAR_;		
		r[FECCAR_C    ] = FECCAR_;		

		Rows.Add(r);
	}


	/// <summary>
	/// A null r reads Rows[0]. On an empty table the exception is caught and every property keeps
	/// its previous value.
	/// </summary>
	public override void SetProperty(DataRow r)
	{
		try
		{
			if (r == null ) r = Rows[0];
			NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[NUMERO_C    ]);
			SEMANA_ = Comunes.FuncionesComunes.NNInt32(r[SEMANA_C    ]);
			DEPOSI_ = Comunes.FuncionesComunes.NNInt16(r[DEPOSI_C    ]);
			ARTICU_ = Comunes.FuncionesComunes.NNString(r[ARTICU_C    ]);
			CANTID_ = Comunes.FuncionesComunes.NNInt32(r[CANTID_C    ]);
			DIAENT_ = Comunes.FuncionesComunes.NNInt16(r[DIAENT_C    ]);
			USUCAR_ = Comunes.FuncionesComunes.NNInt16(r[USUCAR_C    ]);
			FECCAR_ = Comunes.FuncionesComunes.NNDateTime(r[FECCAR_C    ]);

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

		TableName = NOMBRE_TABLA;
		// Only USUCAR_ accepts DBNull. ARTICU_ starts as string.Empty, so its non-null column has
		// a value even if a caller never sets it.
		DataColumn dc;
		dc = Columns.Add(NUMERO_C    , Type.GetType(TIPO_INT32));
		dc.Caption = NUMERO_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(SEMANA_C    , Type.GetType(TIPO_INT32));
		dc.Caption = SEMANA_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(DEPOSI_C    , Type.GetType(TIPO_INT16));
		dc.Caption = DEPOSI_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(ARTICU_C    , Type.GetType(TIPO_STRING));
		dc.Caption = ARTICU_Caps;
		dc.MaxLength = 20;
		ARTICU_ = string.Empty;
		dc.AllowDBNull = false;
		dc = Columns.Add(CANTID_C    , Type.GetType(TIPO_INT32));
		dc.Caption = CANTID_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(DIAENT_C    , Type.GetType(TIPO_INT16));
		dc.Caption = DIAENT_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(USUCAR_C    , Type.GetType(TIPO_INT16));
		dc.Caption = USUCAR_Caps;
		dc = Columns.Add(FECCAR_C    , Type.GetType(TIPO_DATETIME));
		dc.Caption = FECCAR_Caps;
		dc.AllowDBNull = false;
		DataColumn[] dcColP = new DataColumn[1];
		dcColP[0] = Columns[NUMERO_C    ];
		PrimaryKey = dcColP;
		// ARTICU_ is the only extended property in these tables whose value is name2062 rather
		// than the NUMERO_ column name. DEPOSI_ uses the same key, name2050, as in FAE_PEDIDOS,
		// and USUCAR_ uses name2035.
		Columns[ARTICU_C    ].ExtendedProperties.Add(name2059, name2062);
		Columns[DEPOSI_C    ].ExtendedProperties.Add(name2050, NUMERO_C);
		Columns[SEMANA_C    ].ExtendedProperties.Add(name2060, NUMERO_C);
		Columns[USUCAR_C    ].ExtendedProperties.Add(name2035, NUMERO_C);
	}
}
