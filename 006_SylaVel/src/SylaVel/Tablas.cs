/*
 * Defines seven table classes derived from Tabla, each of which mirrors its columns as typed
 * properties. The constructor calls Nueva, which adds the columns with their captions, widths and
 * null rules, sets the primary key and any ExtendedProperties links, and starts string properties
 * at Cte.vacio. SetTable copies the properties into one fresh row. SetProperty copies a given row,
 * or the table's first row when passed null, back into the properties. Every column name appears
 * in Nueva, SetTable and SetProperty, so adding or renaming a column means editing all three
 * together.
 */
using System.Data;
using Comunes;
using Cte = Comunes.Constantes;
using System;

namespace SylaVel
{
	/// <summary>
	/// Clase ORDEN_REPARACION.
	/// </summary>
	public class ORDEN_REPARACION : Tabla
	{
		/// <summary>
		/// Nueva makes this the sole primary-key column and marks it non-nullable, so it identifies
		/// the single row SetTable writes.
		/// </summary>
		public int NUMERO_ { get; set; }
		public int CUENTA_ { get; set; }
		public short USUREC_ { get; set; }
		public short SUCORI_ { get; set; }
		/// <summary>
		/// Nueva starts string properties like this one at Cte.vacio. Numeric, date and time
		/// properties keep the C# defaults (0, DateTime.MinValue, TimeSpan.Zero) until SetProperty
		/// fills them.
		/// </summary>
		public string CODMAQ_ { get; set; }
		public string NROSER_ { get; set; }
		public string DESFAL_ { get; set; }
		public short GARANT_ { get; set; }
		public string GARFAC_ { get; set; }
		public DateTime GARFEC_ { get; set; }
		public string GARNUM_ { get; set; }
		public int GARCOM_ { get; set; }
		public short GARFOT_ { get; set; }
		public decimal GARMON_ { get; set; }
		public DateTime FECENT_ { get; set; }
		public string OBSERV_ { get; set; }
		/// <summary>
		/// Apart from NUMERO_, this is the only column here that Nueva marks non-nullable. As a
		/// short it always carries a value when SetTable writes it.
		/// </summary>
		public short TECNIC_ { get; set; }
		public string CODART_ { get; set; }
		public string DESCRI_ { get; set; }
		public int NUMORI_ { get; set; }
		public string NUMSST_ { get; set; }
		public decimal CANUSO_ { get; set; }
		public int NUMASI_ { get; set; }
		public string TABLA_ { get; set; }
		public TimeSpan HORENT_ { get; set; }
		public DateTime FECINI_ { get; set; }
		public TimeSpan HORINI_ { get; set; }
		public string CONTAC_ { get; set; }
		public short CANTUR_ { get; set; }
		/// <summary>
		/// Rebuilds the table as exactly one row holding the current property values. The Clear
		/// drops any earlier rows first, so the primary key can never clash inside this table and
		/// Rows.Count is 1 afterwards.
		/// </summary>
		public override void SetTable()
		{
			this.Rows.Clear();
			DataRow _row = this.NewRow();
			_row[Cte.NUMERO_] = this.NUMERO_;
			_row[Cte.CUENTA_] = this.CUENTA_;
			_row[Cte.USUREC_] = this.USUREC_;
			_row[Cte.SUCORI_] = this.SUCORI_;
			// Each length given to Left in this method equals the MaxLength Nueva sets on that
			// column (20 for CODMAQ_, 2048 for DESFAL_, 60 for DESCRI_). DataColumn throws
			// ArgumentException for a longer string, so change both numbers together.
			_row[Cte.CODMAQ_] = FuncionesComunes.Left(this.CODMAQ_,20);
			_row[Cte.NROSER_] = FuncionesComunes.Left(this.NROSER_,20);
			_row[Cte.DESFAL_] = FuncionesComunes.Left(this.DESFAL_,2048);
			_row[Cte.GARANT_] = this.GARANT_;
			_row[Cte.GARFAC_] = FuncionesComunes.Left(this.GARFAC_,15);
			_row[Cte.GARFEC_] = this.GARFEC_;
			_row[Cte.GARNUM_] = FuncionesComunes.Left(this.GARNUM_,20);
			_row[Cte.GARCOM_] = this.GARCOM_;
			_row[Cte.GARFOT_] = this.GARFOT_;
			_row[Cte.GARMON_] = this.GARMON_;
			_row[Cte.FECENT_] = this.FECENT_;
			_row[Cte.OBSERV_] = FuncionesComunes.Left(this.OBSERV_,1024);
			_row[Cte.TECNIC_] = this.TECNIC_;
			_row[Cte.CODART_] = FuncionesComunes.Left(this.CODART_,20);
			_row[Cte.DESCRI_] = FuncionesComunes.Left(this.DESCRI_,60);
			_row[Cte.NUMORI_] = this.NUMORI_;
			_row[Cte.NUMSST_] = FuncionesComunes.Left(this.NUMSST_,10);
			_row[Cte.CANUSO_] = this.CANUSO_;
			_row[Cte.NUMASI_] = this.NUMASI_;
			_row[Cte.TABLA_] = FuncionesComunes.Left(this.TABLA_,20);
			_row[Cte.HORENT_] = this.HORENT_;
			_row[Cte.FECINI_] = this.FECINI_;
			_row[Cte.HORINI_] = this.HORINI_;
			_row[Cte.CONTAC_] = FuncionesComunes.Left(this.CONTAC_,40);
			_row[Cte.CANTUR_] = this.CANTUR_;
			// The row is added only after every field is set. If an assignment above throws, the
			// table is left empty rather than holding a half-filled row.
			this.Rows.Add(_row);
		}
        /// <summary>
        /// Reads a row into the properties with the FuncionesComunes NN converter that matches each
        /// property's type. Because null means the table's own first row, SetTable followed by
        /// SetProperty(null) reloads the values just written.
        /// </summary>
        public override void SetProperty(DataRow r)
		{
            try
			{
                // If r is null and the table has no rows, Rows[0] throws. The empty catch below
                // swallows it, and every property keeps its previous value.
                if (r == null) { r = Rows[0]; }
                // The assignments run in column order, and an exception stops them at that point.
                // For example, if GARFEC_ failed, NUMERO_ through GARFAC_ would hold new values
                // while GARFEC_ onward keep their old ones.
                this.NUMERO_ = FuncionesComunes.NNInt32(r[Cte.NUMERO_]);
				this.CUENTA_ = FuncionesComunes.NNInt32(r[Cte.CUENTA_]);
				this.USUREC_ = FuncionesComunes.NNInt16(r[Cte.USUREC_]);
				this.SUCORI_ = FuncionesComunes.NNInt16(r[Cte.SUCORI_]);
				this.CODMAQ_ = FuncionesComunes.NNString(r[Cte.CODMAQ_]);
				this.NROSER_ = FuncionesComunes.NNString(r[Cte.NROSER_]);
				this.DESFAL_ = FuncionesComunes.NNString(r[Cte.DESFAL_]);
				this.GARANT_ = FuncionesComunes.NNInt16(r[Cte.GARANT_]);
				this.GARFAC_ = FuncionesComunes.NNString(r[Cte.GARFAC_]);
				this.GARFEC_ = FuncionesComunes.NNDateTime(r[Cte.GARFEC_]);
				this.GARNUM_ = FuncionesComunes.NNString(r[Cte.GARNUM_]);
				this.GARCOM_ = FuncionesComunes.NNInt32(r[Cte.GARCOM_]);
				this.GARFOT_ = FuncionesComunes.NNInt16(r[Cte.GARFOT_]);
				this.GARMON_ = FuncionesComunes.NNDecimal(r[Cte.GARMON_]);
				this.FECENT_ = FuncionesComunes.NNDateTime(r[Cte.FECENT_]);
				this.OBSERV_ = FuncionesComunes.NNString(r[Cte.OBSERV_]);
				this.TECNIC_ = FuncionesComunes.NNInt16(r[Cte.TECNIC_]);
				this.CODART_ = FuncionesComunes.NNString(r[Cte.CODART_]);
				this.DESCRI_ = FuncionesComunes.NNString(r[Cte.DESCRI_]);
				this.NUMORI_ = FuncionesComunes.NNInt32(r[Cte.NUMORI_]);
				this.NUMSST_ = FuncionesComunes.NNString(r[Cte.NUMSST_]);
				this.CANUSO_ = FuncionesComunes.NNDecimal(r[Cte.CANUSO_]);
				this.NUMASI_ = FuncionesComunes.NNInt32(r[Cte.NUMASI_]);
				this.TABLA_ = FuncionesComunes.NNString(r[Cte.TABLA_]);
				this.HORENT_ = FuncionesComunes.NNTimeSpan(r[Cte.HORENT_]);
				this.FECINI_ = FuncionesComunes.NNDateTime(r[Cte.FECINI_]);
				this.HORINI_ = FuncionesComunes.NNTimeSpan(r[Cte.HORINI_]);
				this.CONTAC_ = FuncionesComunes.NNString(r[Cte.CONTAC_]);
				this.CANTUR_ = FuncionesComunes.NNInt16(r[Cte.CANTUR_]);
			}
			catch (Exception) { }
		}
        /// <summary>
        /// Tabla receives the Entorno. Nueva must run here because SetTable and SetProperty both
        /// index columns that only Nueva creates.
        /// </summary>
        public ORDEN_REPARACION(Entorno ENr) : base(ENr) { this.Nueva(); }
        private void Nueva()
		{
			this.TableName = Cte.ORDEN_REPARACION;
			// Column types come from type-name strings in Constantes, resolved with Type.GetType
			// when the object is built.
			DataColumn _dc = this.Columns.Add(Cte.NUMERO_, System.Type.GetType(Cte.INTEGER));
            _dc.Caption = Cte.Número_;
            _dc.AllowDBNull = false;
			_dc = this.Columns.Add(Cte.CUENTA_, System.Type.GetType(Cte.INTEGER));
            _dc.Caption = Cte.Cuenta_;
            _dc = this.Columns.Add(Cte.USUREC_, System.Type.GetType(Cte.SMALLINT));
            _dc.Caption = Cte.Usuario_recepción_;
            _dc = this.Columns.Add(Cte.SUCORI_, System.Type.GetType(Cte.SMALLINT));
            _dc.Caption = Cte.Sucursal_origen_;
            _dc = this.Columns.Add(Cte.CODMAQ_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Código_máquina_;
            _dc.MaxLength = 20;
            // Only string properties get an explicit start value, set right after their column, so
            // a fresh object's strings begin at Cte.vacio instead of null.
            this.CODMAQ_ = Cte.vacio;
            _dc = this.Columns.Add(Cte.NROSER_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Número_serie_;
            _dc.MaxLength = 20;
            this.NROSER_ = Cte.vacio;
            _dc = this.Columns.Add(Cte.DESFAL_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Descripción_falla_;
            _dc.MaxLength = 2048;
            this.DESFAL_ = Cte.vacio;
            _dc = this.Columns.Add(Cte.GARANT_, System.Type.GetType(Cte.SMALLINT));
            _dc.Caption = Cte.Garantía_;
            _dc = this.Columns.Add(Cte.GARFAC_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Garantía_factura_;
            _dc.MaxLength = 15;
            this.GARFAC_ = Cte.vacio;
            _dc = this.Columns.Add(Cte.GARFEC_, System.Type.GetType(Cte.DATETIME));
            _dc.Caption = Cte.Garantía_fecha_;
            _dc = this.Columns.Add(Cte.GARNUM_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Garantía_número_autorización_;
            _dc.MaxLength = 20;
            this.GARNUM_ = Cte.vacio;
            _dc = this.Columns.Add(Cte.GARCOM_, System.Type.GetType(Cte.INTEGER));
            _dc.Caption = Cte.Garantía_brindada;
            _dc = this.Columns.Add(Cte.GARFOT_, System.Type.GetType(Cte.SMALLINT));
            _dc.Caption = Cte.Garantía_fotos_;
            _dc = this.Columns.Add(Cte.GARMON_, System.Type.GetType(Cte.DECIMAL));
            _dc.Caption = Cte.Garantía_monto_;
            _dc = this.Columns.Add(Cte.FECENT_, System.Type.GetType(Cte.DATETIME));
            _dc.Caption = Cte.Fecha_de_ingreso;
            _dc = this.Columns.Add(Cte.OBSERV_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Observaciones_;
            _dc.MaxLength = 1024;
            this.OBSERV_ = Cte.vacio;
            _dc = this.Columns.Add(Cte.TECNIC_, System.Type.GetType(Cte.SMALLINT));
            _dc.Caption = Cte.Técnico_;
            _dc.AllowDBNull = false;
            _dc = this.Columns.Add(Cte.CODART_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Código_;
            _dc.MaxLength = 20;
            this.CODART_ = Cte.vacio;
            _dc = this.Columns.Add(Cte.DESCRI_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Descripción_;
            _dc.MaxLength = 60;
            this.DESCRI_ = Cte.vacio;
            _dc = this.Columns.Add(Cte.NUMORI_, System.Type.GetType(Cte.INTEGER));
            _dc.Caption = Cte.Número_origen_;
            _dc = this.Columns.Add(Cte.NUMSST_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Número_SST_;
            _dc.MaxLength = 10;
            this.NUMSST_ = Cte.vacio;            
            _dc = this.Columns.Add(Cte.CANUSO_, System.Type.GetType(Cte.DECIMAL));
            _dc.Caption = Cte.Cantidad_usada_;            
            _dc = this.Columns.Add(Cte.NUMASI_, System.Type.GetType(Cte.INTEGER));
            _dc.Caption = Cte.Número_asignado_;            
            _dc = this.Columns.Add(Cte.TABLA_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Tabla_;
            _dc.MaxLength = 20;
            this.TABLA_ = Cte.vacio;            
            _dc = this.Columns.Add(Cte.HORENT_, System.Type.GetType(Cte.TIMESPAN));
            _dc.Caption = Cte.Hora_recepción;            
            _dc = this.Columns.Add(Cte.FECINI_, System.Type.GetType(Cte.DATETIME));
            _dc.Caption = Cte.Fecha_inicio;            
            _dc = this.Columns.Add(Cte.HORINI_, System.Type.GetType(Cte.TIMESPAN));
            _dc.Caption = Cte.Hora_inicio;
            _dc = this.Columns.Add(Cte.CONTAC_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Contacto_;
            _dc.MaxLength = 40;
            this.CONTAC_ = Cte.vacio;            
            _dc = this.Columns.Add(Cte.CANTUR_, System.Type.GetType(Cte.SMALLINT));
            _dc.Caption = Cte.Cantidad_de_turnos_;
            
			// Single-column primary key on NUMERO_. DataTable also keeps a primary-key column
			// unique and non-nullable.
			DataColumn[] k = new DataColumn[1];
			k[0] = Columns[Cte.NUMERO_];
			this.PrimaryKey = k;

			// Each entry pairs a column with a Constantes key and a column-name value, e.g.
			// CODART_ with ARTICULOS and CODIGO_. CUENTA_ instead gets a BUSCAR_EN key whose value
			// is MODELO_CUENTAS. Add throws when the key is already present, so each column holds
			// one entry per key.
			this.Columns[Cte.CODART_].ExtendedProperties.Add(Cte.ARTICULOS,Cte.CODIGO_);
			this.Columns[Cte.TECNIC_].ExtendedProperties.Add(Cte.TECNICOS,Cte.NUMERO_);
			this.Columns[Cte.CUENTA_].ExtendedProperties.Add(Cte.BUSCAR_EN,Cte.MODELO_CUENTAS);
			this.Columns[Cte.SUCORI_].ExtendedProperties.Add(Cte.SUCURSALES,Cte.NUMERO_);
			this.Columns[Cte.CODMAQ_].ExtendedProperties.Add(Cte.MAQUINAS,Cte.CODIGO_);
			this.Columns[Cte.USUREC_].ExtendedProperties.Add(Cte.USUARIOS,Cte.NUMERO_);

		}
	}

	/// <summary>
	/// Clase ORIENTACIONES.
	/// </summary>
	public class ORIENTACIONES : Tabla
	{
		public short NUMERO_ { get; set; }
		public string NOMBRE_ { get; set; }
		/// <summary>
		/// Same one-row rebuild as in ORDEN_REPARACION. NOMBRE_ passes through Left at 40, the
		/// MaxLength of its column.
		/// </summary>
		public override void SetTable()
		{
			this.Rows.Clear();
			DataRow _row = this.NewRow();
			_row[Cte.NUMERO_] = this.NUMERO_;
			_row[Cte.NOMBRE_] = FuncionesComunes.Left(this.NOMBRE_,40);
			this.Rows.Add(_row);
		}
        public override void SetProperty(DataRow r)
		{
            try
			{
                // With null and no rows, the exception is swallowed and both properties keep their
                // old values.
                if (r == null) { r = Rows[0]; }
                this.NUMERO_ = FuncionesComunes.NNInt16(r[Cte.NUMERO_]);
				this.NOMBRE_ = FuncionesComunes.NNString(r[Cte.NOMBRE_]);
			}
			catch (Exception) { }
		}
        /// <summary>
        /// Nueva builds the two columns before any SetTable or SetProperty call can index them.
        /// </summary>
        public ORIENTACIONES(Entorno ENr) : base(ENr) { this.Nueva(); }
        private void Nueva()
		{
			this.TableName = Cte.ORIENTACIONES;
			DataColumn _dc = this.Columns.Add(Cte.NUMERO_, System.Type.GetType(Cte.SMALLINT));
            _dc.Caption = Cte.Número_;
            _dc.AllowDBNull = false;
			// Unlike in ORIGENES and PAISES, the NOMBRE_ column here stays nullable; only NUMERO_
			// is required.
			_dc = this.Columns.Add(Cte.NOMBRE_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Nombre_;
            _dc.MaxLength = 40;
            this.NOMBRE_ = Cte.vacio;
            
			DataColumn[] k = new DataColumn[1];
			k[0] = Columns[Cte.NUMERO_];
			this.PrimaryKey = k;
		}
	}

	/// <summary>
	/// Clase ORIGENES.
	/// </summary>
	public class ORIGENES : Tabla
	{
		public short NUMERO_ { get; set; }
		public string NOMBRE_ { get; set; }
		/// <summary>
		/// Clears the table and writes one row, with NOMBRE_ passed to Left at 40 to match its
		/// MaxLength.
		/// </summary>
		public override void SetTable()
		{
			this.Rows.Clear();
			DataRow _row = this.NewRow();
			_row[Cte.NUMERO_] = this.NUMERO_;
			_row[Cte.NOMBRE_] = FuncionesComunes.Left(this.NOMBRE_,40);
			this.Rows.Add(_row);
		}
        public override void SetProperty(DataRow r)
		{
            try
			{
                // A null argument reads the first row; an empty table leaves the properties as
                // they were.
                if (r == null) { r = Rows[0]; }
                this.NUMERO_ = FuncionesComunes.NNInt16(r[Cte.NUMERO_]);
				this.NOMBRE_ = FuncionesComunes.NNString(r[Cte.NOMBRE_]);
			}
			catch (Exception) { }
		}
        public ORIGENES(Entorno ENr) : base(ENr) { this.Nueva(); }
        private void Nueva()
		{
			this.TableName = Cte.ORIGENES;
			DataColumn _dc = this.Columns.Add(Cte.NUMERO_, System.Type.GetType(Cte.SMALLINT));
            _dc.Caption = Cte.Número_;
            _dc.AllowDBNull = false;
			_dc = this.Columns.Add(Cte.NOMBRE_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Nombre_;
            _dc.MaxLength = 40;
            this.NOMBRE_ = Cte.vacio;            
            // This applies to NOMBRE_, the column added just above, so every row here needs a name
            // as well as a number.
            _dc.AllowDBNull = false;

			// NUMERO_ alone is the key, so two rows with the same number but different names still
			// clash.
			DataColumn[] k = new DataColumn[1];
			k[0] = Columns[Cte.NUMERO_];
			this.PrimaryKey = k;
		}
	}

	/// <summary>
	/// Clase PAISES.
	/// </summary>
	public class PAISES : Tabla
	{
		public short NUMERO_ { get; set; }
		public string NOMBRE_ { get; set; }
		/// <summary>
		/// CODAFI_ and CUIT_ are the nullable columns here; NUMERO_ and NOMBRE_ are required.
		/// </summary>
		public short CODAFI_ { get; set; }
		public string CUIT_ { get; set; }
		public override void SetTable()
		{
			this.Rows.Clear();
			DataRow _row = this.NewRow();
			_row[Cte.NUMERO_] = this.NUMERO_;
			_row[Cte.NOMBRE_] = FuncionesComunes.Left(this.NOMBRE_,40);
			_row[Cte.CODAFI_] = this.CODAFI_;
			// 13 matches the MaxLength given to the CUIT_ column in Nueva.
			_row[Cte.CUIT_] = FuncionesComunes.Left(this.CUIT_,13);
			this.Rows.Add(_row);
		}
        public override void SetProperty(DataRow r)
		{
            try
			{
                // An empty table with a null argument ends in the swallowed exception and leaves
                // all four properties unchanged.
                if (r == null) { r = Rows[0]; }
                this.NUMERO_ = FuncionesComunes.NNInt16(r[Cte.NUMERO_]);
				this.NOMBRE_ = FuncionesComunes.NNString(r[Cte.NOMBRE_]);
				this.CODAFI_ = FuncionesComunes.NNInt16(r[Cte.CODAFI_]);
				this.CUIT_ = FuncionesComunes.NNString(r[Cte.CUIT_]);
			}
			catch (Exception) { }
		}
        public PAISES(Entorno ENr) : base(ENr) { this.Nueva(); }
        private void Nueva()
		{
			this.TableName = Cte.PAISES;
			DataColumn _dc = this.Columns.Add(Cte.NUMERO_, System.Type.GetType(Cte.SMALLINT));
            _dc.Caption = Cte.Número_;
            _dc.AllowDBNull = false;
			_dc = this.Columns.Add(Cte.NOMBRE_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Nombre_;
            _dc.MaxLength = 40;
            this.NOMBRE_ = Cte.vacio;            
            // Applies to NOMBRE_, the last column added, making the name required alongside the
            // key.
            _dc.AllowDBNull = false;
			_dc = this.Columns.Add(Cte.CODAFI_, System.Type.GetType(Cte.SMALLINT));
            _dc.Caption = Cte.Código_AFIP_;
            _dc = this.Columns.Add(Cte.CUIT_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Cuit_;
            _dc.MaxLength = 13;
            this.CUIT_ = Cte.vacio;
            
			DataColumn[] k = new DataColumn[1];
			k[0] = Columns[Cte.NUMERO_];
			this.PrimaryKey = k;
		}
	}

	/// <summary>
	/// Clase PARAMETROS.
	/// </summary>
	public class PARAMETROS : Tabla
	{
		/// <summary>
		/// EMPRES_ and CODIGO_ together form the primary key set in Nueva.
		/// </summary>
		public short EMPRES_ { get; set; }
		public string CODIGO_ { get; set; }
		public string DESCRI_ { get; set; }
		public decimal NUMER1_ { get; set; }
		public decimal NUMER2_ { get; set; }
		public DateTime FECHA1_ { get; set; }
		public DateTime FECHA2_ { get; set; }
		/// <summary>
		/// Booleans start false and stay so until SetProperty reads a row.
		/// </summary>
		public bool BOOLE1_ { get; set; }
		public bool BOOLE2_ { get; set; }
		public string TEXTO1_ { get; set; }
		public string TEXTO2_ { get; set; }
		public string MEMO1_ { get; set; }
		public string MEMO2_ { get; set; }
		public string CONFIG_ { get; set; }
		/// <summary>Code of the parameter row of the first form footer (ContableBW reads it).</summary>
		public string PIE_FORMULARIO_1 { get { return "PIE_FORM_1"; } }
		/// <summary>
		/// Writes a single row. The MEMO columns use the widest limit in this file, 20480, and
		/// TEXTO columns use 500; each value equals the column's MaxLength in Nueva.
		/// </summary>
		public override void SetTable()
		{
			this.Rows.Clear();
			DataRow _row = this.NewRow();
			_row[Cte.EMPRES_] = this.EMPRES_;
			_row[Cte.CODIGO_] = FuncionesComunes.Left(this.CODIGO_,10);
			_row[Cte.DESCRI_] = FuncionesComunes.Left(this.DESCRI_,40);
			_row[Cte.NUMER1_] = this.NUMER1_;
			_row[Cte.NUMER2_] = this.NUMER2_;
			_row[Cte.FECHA1_] = this.FECHA1_;
			_row[Cte.FECHA2_] = this.FECHA2_;
			_row[Cte.BOOLE1_] = this.BOOLE1_;
			_row[Cte.BOOLE2_] = this.BOOLE2_;
			_row[Cte.TEXTO1_] = FuncionesComunes.Left(this.TEXTO1_,500);
			_row[Cte.TEXTO2_] = FuncionesComunes.Left(this.TEXTO2_,500);
			_row[Cte.MEMO1_] = FuncionesComunes.Left(this.MEMO1_,20480);
			_row[Cte.MEMO2_] = FuncionesComunes.Left(this.MEMO2_,20480);
			_row[Cte.CONFIG_] = FuncionesComunes.Left(this.CONFIG_,1024);
			this.Rows.Add(_row);
		}
        public override void SetProperty(DataRow r)
		{
            try
			{
                // A null argument reads the first row. A failing conversion stops the remaining
                // assignments, and earlier ones keep their new values.
                if (r == null) { r = Rows[0]; }
                this.EMPRES_ = FuncionesComunes.NNInt16(r[Cte.EMPRES_]);
				this.CODIGO_ = FuncionesComunes.NNString(r[Cte.CODIGO_]);
				this.DESCRI_ = FuncionesComunes.NNString(r[Cte.DESCRI_]);
				this.NUMER1_ = FuncionesComunes.NNDecimal(r[Cte.NUMER1_]);
				this.NUMER2_ = FuncionesComunes.NNDecimal(r[Cte.NUMER2_]);
				this.FECHA1_ = FuncionesComunes.NNDateTime(r[Cte.FECHA1_]);
				this.FECHA2_ = FuncionesComunes.NNDateTime(r[Cte.FECHA2_]);
				this.BOOLE1_ = FuncionesComunes.NNBoolean(r[Cte.BOOLE1_]);
				this.BOOLE2_ = FuncionesComunes.NNBoolean(r[Cte.BOOLE2_]);
				this.TEXTO1_ = FuncionesComunes.NNString(r[Cte.TEXTO1_]);
				this.TEXTO2_ = FuncionesComunes.NNString(r[Cte.TEXTO2_]);
				this.MEMO1_ = FuncionesComunes.NNString(r[Cte.MEMO1_]);
				this.MEMO2_ = FuncionesComunes.NNString(r[Cte.MEMO2_]);
				this.CONFIG_ = FuncionesComunes.NNString(r[Cte.CONFIG_]);
			}
			catch (Exception) { }
		}
        public PARAMETROS(Entorno ENr) : base(ENr) { this.Nueva(); }
        private void Nueva()
		{
			// Of the fourteen columns, only EMPRES_, CODIGO_ and DESCRI_ are marked non-nullable.
			this.TableName = Cte.PARAMETROS;
			DataColumn _dc = this.Columns.Add(Cte.EMPRES_, System.Type.GetType(Cte.SMALLINT));
            _dc.Caption = Cte.Empresa_;
            _dc.AllowDBNull = false;
			_dc = this.Columns.Add(Cte.CODIGO_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Código_;
            _dc.MaxLength = 10;
            this.CODIGO_ = Cte.vacio;            
            // This applies to CODIGO_, the column just added; the same pattern below makes DESCRI_
            // required.
            _dc.AllowDBNull = false;
			_dc = this.Columns.Add(Cte.DESCRI_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Descripción_;
            _dc.MaxLength = 40;
            this.DESCRI_ = Cte.vacio;            
            _dc.AllowDBNull = false;
			_dc = this.Columns.Add(Cte.NUMER1_, System.Type.GetType(Cte.DECIMAL));
            _dc.Caption = Cte.Numérico_1;            
			_dc = this.Columns.Add(Cte.NUMER2_, System.Type.GetType(Cte.DECIMAL));
            _dc.Caption = Cte.Numérico_2;            
			_dc = this.Columns.Add(Cte.FECHA1_, System.Type.GetType(Cte.DATETIME));
            _dc.Caption = Cte.Fecha_1;            
			_dc = this.Columns.Add(Cte.FECHA2_, System.Type.GetType(Cte.DATETIME));
            _dc.Caption = Cte.Fecha_2;            
			_dc = this.Columns.Add(Cte.BOOLE1_, System.Type.GetType(Cte.BOOLEAN));
            _dc.Caption = Cte.Lógico_1_SI;            
			_dc = this.Columns.Add(Cte.BOOLE2_, System.Type.GetType(Cte.BOOLEAN));
            _dc.Caption = Cte.Lógico_2_NO;            
			_dc = this.Columns.Add(Cte.TEXTO1_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.texto_1;
            _dc.MaxLength = 500;
            this.TEXTO1_ = Cte.vacio;            
			_dc = this.Columns.Add(Cte.TEXTO2_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.texto_2;
            _dc.MaxLength = 500;
            this.TEXTO2_ = Cte.vacio;            
			_dc = this.Columns.Add(Cte.MEMO1_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.MEMO_1;
            _dc.MaxLength = 20480;
            this.MEMO1_ = Cte.vacio;            
			_dc = this.Columns.Add(Cte.MEMO2_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.MEMO_2;
            _dc.MaxLength = 20480;
            this.MEMO2_ = Cte.vacio;
            _dc = this.Columns.Add(Cte.CONFIG_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Configuración;
            _dc.MaxLength = 1024;
            this.CONFIG_ = Cte.vacio;

			// Composite key: two rows clash only when both EMPRES_ and CODIGO_ match, so (1, 'A')
			// and (2, 'A') may sit side by side.
			DataColumn[] k = new DataColumn[2];
			k[0] = Columns[Cte.EMPRES_];
			k[1] = Columns[Cte.CODIGO_];
			this.PrimaryKey = k;

			// Same link pattern as ORDEN_REPARACION: EMPRES_ gets the EMPRESAS key with NUMERO_ as
			// the value.
			this.Columns[Cte.EMPRES_].ExtendedProperties.Add(Cte.EMPRESAS,Cte.NUMERO_);
		}
	}

	/// <summary>
	/// Clase PERFILES.
	/// </summary>
	public class PERFILES : Tabla
	{
		public short NUMERO_ { get; set; }
		public string NOMBRE_ { get; set; }
		/// <summary>
		/// Replaces all rows with one built from NUMERO_ and NOMBRE_, the name passed to Left at
		/// its 40-character width.
		/// </summary>
		public override void SetTable()
		{
			this.Rows.Clear();
			DataRow _row = this.NewRow();
			_row[Cte.NUMERO_] = this.NUMERO_;
			_row[Cte.NOMBRE_] = FuncionesComunes.Left(this.NOMBRE_,40);
			this.Rows.Add(_row);
		}
        public override void SetProperty(DataRow r)
		{
            try
			{
                // Falls back to the first row on null. With no rows the exception is swallowed and
                // the properties stay as they were.
                if (r == null) { r = Rows[0]; }
                this.NUMERO_ = FuncionesComunes.NNInt16(r[Cte.NUMERO_]);
				this.NOMBRE_ = FuncionesComunes.NNString(r[Cte.NOMBRE_]);
			}
			catch (Exception) { }
		}
        public PERFILES(Entorno ENr) : base(ENr) { this.Nueva(); }
        private void Nueva()
		{
			this.TableName = Cte.PERFILES;
			DataColumn _dc = this.Columns.Add(Cte.NUMERO_, System.Type.GetType(Cte.SMALLINT));
            _dc.Caption = Cte.Número_;
            _dc.AllowDBNull = false;
			_dc = this.Columns.Add(Cte.NOMBRE_, System.Type.GetType(Cte.STRING));
            _dc.Caption = Cte.Nombre_;
            _dc.MaxLength = 40;
            this.NOMBRE_ = Cte.vacio;
            
			// NUMERO_ is the only key column; NOMBRE_ stays nullable.
			DataColumn[] k = new DataColumn[1];
			k[0] = Columns[Cte.NUMERO_];
			this.PrimaryKey = k;
		}
	}

	/// <summary>
	/// Clase PERFIL_CLIENTE.
	/// </summary>
	public class PERFIL_CLIENTE : Tabla
	{
		/// <summary>
		/// Key column of this table, and the only one Nueva marks non-nullable.
		/// </summary>
		public int CUENTA_ { get; set; }
		public int MODO_PRECIO_ { get; set; }
		public decimal BENEFI_GRAL_ { get; set; }
		/// <summary>
		/// Nueva gives LOGO_ no start value, so it is null on a fresh object, unlike the string
		/// properties of the other classes.
		/// </summary>
		public byte[] LOGO_ { get; set; }
		public override void SetTable()
		{
			this.Rows.Clear();
			DataRow _row = this.NewRow();
			_row[Cte.CUENTA_] = this.CUENTA_;
			_row[Cte.MODO_PRECIO_] = this.MODO_PRECIO_;
			_row[Cte.BENEFI_GRAL_] = this.BENEFI_GRAL_;
			// LOGO_ is stored as it stands, with no Left call, because its column has no
			// MaxLength.
			_row[Cte.LOGO_] = this.LOGO_;
			this.Rows.Add(_row);
		}
        public override void SetProperty(DataRow r)
		{
            try
			{
                if (r == null) { r = Rows[0]; }
                this.CUENTA_ = FuncionesComunes.NNInt32(r[Cte.CUENTA_]);
				this.MODO_PRECIO_ = FuncionesComunes.NNInt32(r[Cte.MODO_PRECIO_]);
				this.BENEFI_GRAL_ = FuncionesComunes.NNDecimal(r[Cte.BENEFI_GRAL_]);
				// NNByte's result is stored directly as the byte array for the logo column.
				this.LOGO_ = FuncionesComunes.NNByte(r[Cte.LOGO_]);
			}
			catch (Exception) { }
		}
        /// <summary>
        /// Nueva runs here to create the four columns before either copy method is used.
        /// </summary>
        public PERFIL_CLIENTE(Entorno ENr) : base(ENr) { this.Nueva(); }
        private void Nueva()
		{
			this.TableName = Cte.PERFIL_CLIENTE;
			DataColumn _dc = this.Columns.Add(Cte.CUENTA_, System.Type.GetType(Cte.INTEGER));
            _dc.Caption = Cte.Cuenta_;
            _dc.AllowDBNull = false;
			_dc = this.Columns.Add(Cte.MODO_PRECIO_, System.Type.GetType(Cte.INTEGER));
            _dc.Caption = Cte.Modo_precio_;
			_dc = this.Columns.Add(Cte.BENEFI_GRAL_, System.Type.GetType(Cte.DECIMAL));
            _dc.Caption = Cte.Beneficio_general;
			// The column type comes from Cte.BLOB, and Nueva sets no MaxLength on it.
			_dc = this.Columns.Add(Cte.LOGO_, System.Type.GetType(Cte.BLOB));
            _dc.Caption = Cte.Logo_;

			DataColumn[] k = new DataColumn[1];
			k[0] = Columns[Cte.CUENTA_];
			this.PrimaryKey = k;

			// CUENTA_ carries the same BUSCAR_EN entry with MODELO_CUENTAS as the CUENTA_ column
			// of ORDEN_REPARACION.
			this.Columns[Cte.CUENTA_].ExtendedProperties.Add(Cte.BUSCAR_EN,Cte.MODELO_CUENTAS);
		}
	}

}
