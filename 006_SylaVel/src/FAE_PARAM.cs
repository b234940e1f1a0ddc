/*
 * Moves one record of the NOMBRE_TABLA table between a DataTable row and typed properties, mixing
 * DateTime, string, decimal and short columns. The constructor runs Nueva to build the schema with
 * NUMERO_ as its primary key. SetTable clears the table and writes one row from the properties.
 * SetProperty copies a given row, or the first row, back into them and swallows any failure.
 */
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
	/// <summary>
	/// Clearing first leaves exactly this row in the table. DateTime properties cannot be null, so
	/// an unset VIGDES_ or FECCAR_ is written as default(DateTime) and passes the non-null rule on
	/// those columns.
	/// </summary>
	public override void SetTable()
	{
		Rows.Clear();
		DataRow r = NewRow();
		r[NUMERO_C    ] = NUMERO_;		
		r[VIGDES_C    ] = VIGDES_;		
		r[MODCOM_C    ] = Comunes.FuncionesComunes.Left(MODCOM_, 1);		
		// Left with int.MaxValue matches the int.MaxValue MaxLength that Nueva gives PARTIP_,
		// PARPIE_, PARMO_ and OBSERV_. MODCOM_ and BASCUA_ pass 1, matching their one-character
		// columns.
		r[PARTIP_C    ] = Comunes.FuncionesComunes.Left(PARTIP_, int.MaxValue);		
		r[PARPIE_C    ] = Comunes.FuncionesComunes.Left(PARPIE_, int.MaxValue);		
		r[FLEBAS_C    ] = FLEBAS_;		
		r[FLEKM_C    ] = FLEKM_;		
		r[KMS_C    ] = KMS_;		
		r[PARMO_C    ] = Comunes.FuncionesComunes.Left(PARMO_, int.MaxValue);		
		r[TARCUA_C   ] = TARCUA_;		
		r[BASCUA_C   ] = Comunes.FuncionesComunes.Left(BASCUA_, 1);		
		r[TCUSD_C   ] = TCUSD_;		
		r[OBSERV_C   ] = Comunes.FuncionesComunes.Left(OBSERV_, int.MaxValue);		
		r[USUCAR_C   ] = USUCAR_;		
		r[FECCAR_C   ] = FECCAR_;		

		Rows.Add(r);
	}


	/// <summary>
	/// Reads r, or Rows[0] when r is null. On an empty table that index throws, the exception is
	/// caught and no property changes. A failure partway leaves the earlier fields updated and the
	/// later ones as they were.
	/// </summary>
	public override void SetProperty(DataRow r)
	{
		try
		{
			if (r == null ) r = Rows[0];
			NUMERO_ = Comunes.FuncionesComunes.NNInt32(r[NUMERO_C    ]);
			VIGDES_ = Comunes.FuncionesComunes.NNDateTime(r[VIGDES_C    ]);
			MODCOM_ = Comunes.FuncionesComunes.NNString(r[MODCOM_C    ]);
			PARTIP_ = Comunes.FuncionesComunes.NNString(r[PARTIP_C    ]);
			PARPIE_ = Comunes.FuncionesComunes.NNString(r[PARPIE_C    ]);
			FLEBAS_ = Comunes.FuncionesComunes.NNDecimal(r[FLEBAS_C    ]);
			FLEKM_ = Comunes.FuncionesComunes.NNDecimal(r[FLEKM_C    ]);
			KMS_ = Comunes.FuncionesComunes.NNDecimal(r[KMS_C    ]);
			PARMO_ = Comunes.FuncionesComunes.NNString(r[PARMO_C    ]);
			TARCUA_ = Comunes.FuncionesComunes.NNDecimal(r[TARCUA_C   ]);
			BASCUA_ = Comunes.FuncionesComunes.NNString(r[BASCUA_C   ]);
			TCUSD_ = Comunes.FuncionesComunes.NNDecimal(r[TCUSD_C   ]);
			OBSERV_ = Comunes.FuncionesComunes.NNString(r[OBSERV_C   ]);
			USUCAR_ = Comunes.FuncionesComunes.NNInt16(r[USUCAR_C   ]);
			FECCAR_ = Comunes.FuncionesComunes.NNDateTime(r[FECCAR_C   ]);

		}
		catch (System.Exception)
		{ }
	}


	/// <summary>
	/// Nueva runs only from here; running it twice would add duplicate column names.
	/// </summary>
	public FAE_PARAM(SylaVel.Entorno ENr) : base(ENr)
	{
		Nueva();
	}

	private void Nueva()
	{

		TableName = NOMBRE_TABLA;
		// Only NUMERO_, VIGDES_, MODCOM_, BASCUA_ and FECCAR_ reject null; the other ten columns
		// accept DBNull.
		DataColumn dc;
		dc = Columns.Add(NUMERO_C    , Type.GetType(TIPO_INT32));
		dc.Caption = NUMERO_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(VIGDES_C    , Type.GetType(TIPO_DATETIME));
		dc.Caption = VIGDES_Caps;
		dc.AllowDBNull = false;
		dc = Columns.Add(MODCOM_C    , Type.GetType(TIPO_STRING));
		dc.Caption = MODCOM_Caps;
		dc.MaxLength = 1;
		// MODCOM_ starts as string.Empty, so SetTable on a fresh instance has a non-null value for
		// this non-null column; BASCUA_ below is handled the same way.
		MODCOM_ = string.Empty;
		dc.AllowDBNull = false;
		dc = Columns.Add(PARTIP_C    , Type.GetType(TIPO_STRING));
		dc.Caption = PARTIP_Caps;
		dc.MaxLength = int.MaxValue;
		PARTIP_ = string.Empty;
		dc = Columns.Add(PARPIE_C    , Type.GetType(TIPO_STRING));
		dc.Caption = PARPIE_Caps;
		dc.MaxLength = int.MaxValue;
		PARPIE_ = string.Empty;
		dc = Columns.Add(FLEBAS_C    , Type.GetType(TIPO_DECIMAL));
		dc.Caption = FLEBAS_Caps;
		dc = Columns.Add(FLEKM_C    , Type.GetType(TIPO_DECIMAL));
		dc.Caption = FLEKM_Caps;
		dc = Columns.Add(KMS_C    , Type.GetType(TIPO_DECIMAL));
		dc.Caption = KMS_Caps;
		dc = Columns.Add(PARMO_C    , Type.GetType(TIPO_STRING));
		dc.Caption = PARMO_Caps;
		dc.MaxLength = int.MaxValue;
		PARMO_ = string.Empty;
		dc = Columns.Add(TARCUA_C   , Type.GetType(TIPO_DECIMAL));
		dc.Caption = TARCUA_Caps;
		dc = Columns.Add(BASCUA_C   , Type.GetType(TIPO_STRING));
		dc.Caption = BASCUA_Caps;
		dc.MaxLength = 1;
		BASCUA_ = string.Empty;
		dc.AllowDBNull = false;
		dc = Columns.Add(TCUSD_C   , Type.GetType(TIPO_DECIMAL));
		dc.Caption = TCUSD_Caps;
		dc = Columns.Add(OBSERV_C   , Type.GetType(TIPO_STRING));
		dc.Caption = OBSERV_Caps;
		dc.MaxLength = int.MaxValue;
		OBSERV_ = string.Empty;
		dc = Columns.Add(USUCAR_C   , Type.GetType(TIPO_INT16));
		dc.Caption = USUCAR_Caps;
		dc = Columns.Add(FECCAR_C   , Type.GetType(TIPO_DATETIME));
		dc.Caption = FECCAR_Caps;
		dc.AllowDBNull = false;
		DataColumn[] dcColP = new DataColumn[1];
		dcColP[0] = Columns[NUMERO_C    ];
		PrimaryKey = dcColP;
		// Only USUCAR_ gets an extended property: key name2035 with the NUMERO_ column name as its
		// value. FAE_PEDIDOS and FAE_PED_STOCK tag their USUCAR_ columns with the same key.
		Columns[USUCAR_C   ].ExtendedProperties.Add(name2035, NUMERO_C);
	}
}
