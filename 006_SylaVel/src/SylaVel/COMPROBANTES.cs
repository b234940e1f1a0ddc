/*
 * Keeps a record's fields in typed properties and in a one-row DataTable, and copies values
 * between the two. The constructor calls Nueva once to build the columns, the primary key and one
 * extended property. SetTable then replaces the table's rows with a single row built from the
 * properties, shortening each string to its column length. SetProperty copies a given row back
 * into the properties, or the first row when it is passed null. Each method looks up a column by
 * the same name call that Nueva used to add it.
 */
namespace SylaVel
{
using Comunes;
using System;
using System.Data;

	public partial class COMPROBANTES : SylaVel.Tabla
	{
		/// <summary>
		/// Its column is the only primary-key column, and SetTable keeps at most 3 characters of
		/// it.
		/// </summary>
		public string CODIGO_ { get; set; }
		public string DESCRI_ { get; set; }
		/// <summary>
		/// This is the column that receives the extended property added at the end of Nueva.
		/// </summary>
		public short TIPO_ { get; set; }
		public bool AFESAL_ { get; set; }
		public string SIGNO_ { get; set; }
		public bool AFESTK_ { get; set; }
		public string SIGSTK_ { get; set; }
		public string ETIQUE_ { get; set; }
		public string TITULO_ { get; set; }
		public string CAPTIO_ { get; set; }
		public string LABEL_ { get; set; }
		public short LIBIVA_ { get; set; }
		public short DEDUCC_ { get; set; }
		public short TIPCUE_ { get; set; }
		public short DETALL_ { get; set; }
		public short APLICA_ { get; set; }
		public short FORPAG_ { get; set; }
		public string COMPOR_ { get; set; }
		public string OBSER1_ { get; set; }
		public string OBSER2_ { get; set; }
		public string OBSER3_ { get; set; }
		public short PERCEP_ { get; set; }
		public short RETENC_ { get; set; }
		public short TIPNUM_ { get; set; }
		public string LETRA_ { get; set; }
		public string CONTRA_ { get; set; }
		public string TABLA_ { get; set; }
		public short ESTILO_ { get; set; }
		public short CPRSTK_ { get; set; }
		public string SIGCPR_ { get; set; }
		public short PRESUP_ { get; set; }
		public bool AFEREA_ { get; set; }
		public string SIGREA_ { get; set; }
		public bool DESCPR_ { get; set; }
		/// <summary>Kind of operation of the voucher in the cash-register detail (0 none).</summary>
		public short TIPOOPER_ { get; set; }
			
		/// <summary>
		/// Afterwards the table holds exactly one row. Each string goes through Left with the same
		/// length that Nueva set as the column's MaxLength: 3 for CODIGO_, 40 for DESCRI_ and 10240
		/// for each OBSER field. If a size changes, change it in both places. TIPOOPER_ has no
		/// column, so it is neither written here nor read by SetProperty.
		/// </summary>
		public override void SetTable()
		{
			// Clearing first means Rows.Add below cannot fail on the primary key because an
			// earlier row has the same CODIGO_.
			Rows.Clear(); DataRow nr = this.NewRow();
			nr[a.ai.뀃()] = Comunes.FuncionesComunes.Left(CODIGO_,3);
			nr[a.ai.뀨끦()] = Comunes.FuncionesComunes.Left(DESCRI_,40);
			nr[a.ai.뀻끔()] = TIPO_;
			// Boolean and short properties are stored as they are; only strings go through Left.
			nr[a.ai.뀤뀮()] = AFESAL_;
			nr[a.ai.뀤끑()] = Comunes.FuncionesComunes.Left(SIGNO_,1);
			nr[a.ai.뀤뀈()] = AFESTK_;
			nr[a.ai.뀤뀍()] = Comunes.FuncionesComunes.Left(SIGSTK_,1);
			nr[a.ai.뀤끝()] = Comunes.FuncionesComunes.Left(ETIQUE_,3);
			nr[a.ai.끆끇()] = Comunes.FuncionesComunes.Left(TITULO_,40);
			nr[a.ai.뀤꿻()] = Comunes.FuncionesComunes.Left(CAPTIO_,40);
			nr[a.ai.뀌끒()] = Comunes.FuncionesComunes.Left(LABEL_,40);
			nr[a.ai.뀤뀰()] = LIBIVA_;
			nr[a.ai.뀤끳()] = DEDUCC_;
			nr[a.ai.뀤끟()] = TIPCUE_;
			nr[a.ai.뀌끩()] = DETALL_;
			nr[a.ai.뀤뀑()] = APLICA_;
			nr[a.ai.뀤끭()] = FORPAG_;
			nr[a.ai.뀤뀛()] = Comunes.FuncionesComunes.Left(COMPOR_,1024);
			nr[a.ai.뀤꿺()] = Comunes.FuncionesComunes.Left(OBSER1_,10240);
			nr[a.ai.뀤뀳()] = Comunes.FuncionesComunes.Left(OBSER2_,10240);
			nr[a.ai.뀤끇()] = Comunes.FuncionesComunes.Left(OBSER3_,10240);
			nr[a.ai.끣뀸()] = PERCEP_;
			nr[a.ai.뀤끡()] = RETENC_;
			nr[a.ai.뀤뀀()] = TIPNUM_;
			nr[a.ai.뀙()] = Comunes.FuncionesComunes.Left(LETRA_,1);
			nr[a.ai.뀤끜()] = Comunes.FuncionesComunes.Left(CONTRA_,3);
			nr[a.ai.뀨끏()] = Comunes.FuncionesComunes.Left(TABLA_,20);
			nr[a.ai.뀤끔()] = ESTILO_;
			nr[a.ai.뀤끢()] = CPRSTK_;
			nr[a.ai.뀤뀼()] = Comunes.FuncionesComunes.Left(SIGCPR_,1);
			nr[a.ai.뀣끝()] = PRESUP_;
			nr[a.ai.뀤뀱()] = AFEREA_;
			nr[a.ai.뀤뀬()] = Comunes.FuncionesComunes.Left(SIGREA_,1);
			nr[a.ai.뀤뀶()] = DESCPR_;
			// Rows.Add checks the column rules set in Nueva, such as AllowDBNull = false and the
			// unique key. SetTable does not catch an exception raised here.
			Rows.Add(nr);
		}		

		/// <summary>
		/// Si no se tiene una fila en particular se hace con el row[0].
		/// </summary>
		public override void SetProperty(DataRow r)
		{
			// The whole copy sits in one try with an empty catch. If a line fails, the properties
			// assigned before it keep their new values and the rest keep their old ones. The
			// caller gets no signal that this happened.
			try
			{
				// With r null and an empty table, Rows[0] throws, and the catch leaves every
				// property unchanged.
				if (r == null)
					r = Rows[0];
				CODIGO_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀃()]);
				DESCRI_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀨끦()]);
				TIPO_ = Comunes.FuncionesComunes.NNInt16(r[a.ai.뀻끔()]);
				AFESAL_ = Comunes.FuncionesComunes.NNBoolean(r[a.ai.뀤뀮()]);
				SIGNO_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀤끑()]);
				AFESTK_ = Comunes.FuncionesComunes.NNBoolean(r[a.ai.뀤뀈()]);
				SIGSTK_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀤뀍()]);
				ETIQUE_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀤끝()]);
				TITULO_ = Comunes.FuncionesComunes.NNString(r[a.ai.끆끇()]);
				CAPTIO_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀤꿻()]);
				LABEL_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀌끒()]);
				LIBIVA_ = Comunes.FuncionesComunes.NNInt16(r[a.ai.뀤뀰()]);
				DEDUCC_ = Comunes.FuncionesComunes.NNInt16(r[a.ai.뀤끳()]);
				TIPCUE_ = Comunes.FuncionesComunes.NNInt16(r[a.ai.뀤끟()]);
				DETALL_ = Comunes.FuncionesComunes.NNInt16(r[a.ai.뀌끩()]);
				APLICA_ = Comunes.FuncionesComunes.NNInt16(r[a.ai.뀤뀑()]);
				FORPAG_ = Comunes.FuncionesComunes.NNInt16(r[a.ai.뀤끭()]);
				COMPOR_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀤뀛()]);
				OBSER1_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀤꿺()]);
				OBSER2_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀤뀳()]);
				OBSER3_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀤끇()]);
				PERCEP_ = Comunes.FuncionesComunes.NNInt16(r[a.ai.끣뀸()]);
				RETENC_ = Comunes.FuncionesComunes.NNInt16(r[a.ai.뀤끡()]);
				TIPNUM_ = Comunes.FuncionesComunes.NNInt16(r[a.ai.뀤뀀()]);
				LETRA_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀙()]);
				CONTRA_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀤끜()]);
				TABLA_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀨끏()]);
				ESTILO_ = Comunes.FuncionesComunes.NNInt16(r[a.ai.뀤끔()]);
				CPRSTK_ = Comunes.FuncionesComunes.NNInt16(r[a.ai.뀤끢()]);
				SIGCPR_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀤뀼()]);
				PRESUP_ = Comunes.FuncionesComunes.NNInt16(r[a.ai.뀣끝()]);
				AFEREA_ = Comunes.FuncionesComunes.NNBoolean(r[a.ai.뀤뀱()]);
				SIGREA_ = Comunes.FuncionesComunes.NNString(r[a.ai.뀤뀬()]);
				DESCPR_ = Comunes.FuncionesComunes.NNBoolean(r[a.ai.뀤뀶()]);
			}
			catch (Exception ) {}
		}

		/// <summary>
		/// The base constructor runs first, then Nueva adds the schema. Adding a column name or an
		/// extended-property key a second time throws, so Nueva is called only here.
		/// </summary>
		public COMPROBANTES(Entorno ENr)
		:base(ENr)
		{
			Nueva();
		}

		private void Nueva()
		{
			TableName = a.ai.뀤끰();
		
			// The columns are added in the order that SetTable and SetProperty list them.
			DataColumn c = Columns.Add(a.ai.뀃(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.뀨뀂(); c.MaxLength = 3;
			// Each string property starts from the value of a.ai.끣(), while the short and bool
			// properties keep their type defaults.
			this.CODIGO_= a.ai.끣();c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀨끦(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.뀨뀣(); c.MaxLength = 40;
			this.DESCRI_= a.ai.끣();c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀻끔(), Type.GetType(a.ai.뀧끕()));
			c.Caption = a.ai.뀾뀕();c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀤뀮(), Type.GetType(a.ai.뀌꿾()));
			c.Caption = a.ai.뀤뀽();c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀤끑(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.뀤끦(); c.MaxLength = 1;
			this.SIGNO_= a.ai.끣();c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀤뀈(), Type.GetType(a.ai.뀌꿾()));
			c.Caption = a.ai.뀤끬();c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀤뀍(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.뀤끚(); c.MaxLength = 1;
			this.SIGSTK_= a.ai.끣();c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀤끝(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.뀤끒(); c.MaxLength = 3;
			// Columns without AllowDBNull = false accept DBNull, so a row read by SetProperty may
			// hold DBNull in them. ETIQUE_, TITULO_, CAPTIO_, LABEL_, COMPOR_, the OBSER fields,
			// PERCEP_, RETENC_ and the columns after TIPNUM_ are of this kind.
			this.ETIQUE_= a.ai.끣();
			
			c = Columns.Add(a.ai.끆끇(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.끆끚(); c.MaxLength = 40;
			this.TITULO_= a.ai.끣();
			
			c = Columns.Add(a.ai.뀤꿻(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.뀤끪(); c.MaxLength = 40;
			this.CAPTIO_= a.ai.끣();
			
			c = Columns.Add(a.ai.뀌끒(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.뀌끓(); c.MaxLength = 40;
			this.LABEL_= a.ai.끣();
			
			c = Columns.Add(a.ai.뀤뀰(), Type.GetType(a.ai.뀧끕()));
			c.Caption = a.ai.뀤뀐(); c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀤끳(), Type.GetType(a.ai.뀧끕()));
			c.Caption = a.ai.뀤끕(); c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀤끟(), Type.GetType(a.ai.뀧끕()));
			c.Caption = a.ai.뀤끵();c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀌끩(), Type.GetType(a.ai.뀧끕()));
			c.Caption = a.ai.뀌뀇();c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀤뀑(), Type.GetType(a.ai.뀧끕()));
			c.Caption = a.ai.뀤끗();c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀤끭(), Type.GetType(a.ai.뀧끕()));
			c.Caption = a.ai.뀤끨();c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀤뀛(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.뀤끓(); c.MaxLength = 1024;
			this.COMPOR_= a.ai.끣();
			
			c = Columns.Add(a.ai.뀤꿺(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.뀤뀓(); c.MaxLength = 10240;
			this.OBSER1_= a.ai.끣();
			
			c = Columns.Add(a.ai.뀤뀳(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.뀤끁(); c.MaxLength = 10240;
			this.OBSER2_= a.ai.끣();
			
			c = Columns.Add(a.ai.뀤끇(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.뀤뀞(); c.MaxLength = 10240;
			this.OBSER3_= a.ai.끣();
			
			c = Columns.Add(a.ai.끣뀸(), Type.GetType(a.ai.뀧끕()));
			c.Caption = a.ai.끣끧();
			
			c = Columns.Add(a.ai.뀤끡(), Type.GetType(a.ai.뀧끕()));
			c.Caption = a.ai.뀤뀉();
			
			c = Columns.Add(a.ai.뀤뀀(), Type.GetType(a.ai.뀧끕()));
			c.Caption = a.ai.뀤꿾();c.AllowDBNull = false;

			c = Columns.Add(a.ai.뀙(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.끆뀞(); c.MaxLength = 1;
			this.LETRA_= a.ai.끣();
			
			c = Columns.Add(a.ai.뀤끜(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.뀤뀜(); c.MaxLength = 3;
			this.CONTRA_= a.ai.끣();
			
			c = Columns.Add(a.ai.뀨끏(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.뀤끈(); c.MaxLength = 20;
			this.TABLA_= a.ai.끣();
			
			c = Columns.Add(a.ai.뀤끔(), Type.GetType(a.ai.뀧끕()));
			c.Caption = a.ai.뀤끧();
			
			c = Columns.Add(a.ai.뀤끢(), Type.GetType(a.ai.뀧끕()));
			c.Caption = a.ai.뀤끙();
			
			c = Columns.Add(a.ai.뀤뀼(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.뀤뀙(); c.MaxLength = 1;
			this.SIGCPR_= a.ai.끣();
			
			c = Columns.Add(a.ai.뀣끝(), Type.GetType(a.ai.뀧끕()));
			c.Caption = a.ai.뀣뀀();
			
			c = Columns.Add(a.ai.뀤뀱(), Type.GetType(a.ai.뀌꿾()));
			c.Caption = a.ai.끄꿹();
			
			c = Columns.Add(a.ai.뀤뀬(), Type.GetType(a.ai.뀟끦()));
			c.Caption = a.ai.끄뀻(); c.MaxLength = 1;
			this.SIGREA_= a.ai.끣();
			
			c = Columns.Add(a.ai.뀤뀶(), Type.GetType(a.ai.뀌꿾()));
			c.Caption = a.ai.끄끮();
			// With CODIGO_'s column as the whole key, a table can never hold two rows with the
			// same CODIGO_.
			System.Data.DataColumn[] PrimaryKeyColumns = new System.Data.DataColumn[1];
			PrimaryKeyColumns[0] = Columns[a.ai.뀃()];
			PrimaryKey = PrimaryKeyColumns;

			// PropertyCollection.Add throws on a repeated key, which is one more reason Nueva must
			// run only once per instance.
			Columns[a.ai.뀻끔()].ExtendedProperties.Add(a.ai.끄뀟(), a.ai.뀀());
		}		

	}
}
