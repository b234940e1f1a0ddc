/*
 * Each class here is a one-record table with a fixed schema, built on Tabla, whose public
 * properties mirror the columns of a single row. The constructor calls Nueva once, which sets
 * TableName, adds typed and captioned columns with length and null rules, starts string properties
 * as empty, and makes NUMERO_C the only primary key. SetTable empties the rows and writes the
 * properties into one new row. SetProperty reads a given row, or the first row, back into the
 * properties. A caller fills the properties and then calls SetTable, or loads rows and then calls
 * SetProperty.
 */
using System;
using System.Data;
using Newtonsoft.Json.Linq;
using Comunes;

namespace SylaVel
{
    public partial class TIENDA_ANUNCIOS: Tabla
    {
        /// <summary>
        /// Each property maps to the column named by the matching _C constant. NUMERO_ feeds the
        /// primary key column, so it identifies the record.
        /// </summary>
        public int NUMERO_ { get; set; }
        public int SECCION_ORDEN_ { get; set; }
        public string SECCION_TITULO_ { get; set; }
        public string ANUNCIO_TEXTO_ { get; set; }
        /// <summary>
        /// Nueva gives this no default, so it stays null until it is assigned or SetProperty reads
        /// it from a row.
        /// </summary>
        public byte[] ANUNCIO_IMAGEN_ { get; set; }
        public string ANUNCIO_LINK_ { get; set; }
        public bool NUEVA_VENTANA_ { get; set; }
        /// <summary>
        /// Nothing here checks that DESDE_ comes before HASTA_. If neither is set, both hold
        /// DateTime.MinValue when SetTable writes them.
        /// </summary>
        public DateTime DESDE_ { get; set; }
        public DateTime HASTA_ { get; set; }
        public bool ESPOPUP_ { get; set; }
        public bool DESCARTABLE_ { get; set; }
        public int CATEGORIA_ { get; set; }

        /// <summary>
        /// This replaces the table's whole content with a single row built from the current
        /// property values. Run it after setting properties and before anything reads Rows.
        /// </summary>
        public override void SetTable()
        {
            // Clearing first keeps exactly one row. It also means a second call never hits a
            // duplicate NUMERO_ key, which Rows.Add would reject with a ConstraintException.
            Rows.Clear(); DataRow nr = NewRow();
            nr[NUMERO_C] = NUMERO_;
            nr[SECCION_ORDEN_C] = SECCION_ORDEN_;
            // The limit passed to Left equals the column's MaxLength of 100. DataColumn throws an
            // ArgumentException when a string longer than MaxLength is stored, so the two numbers
            // must change together.
            nr[SECCION_TITULO_C] = FuncionesComunes.Left(SECCION_TITULO_,100);
            nr[ANUNCIO_TEXTO_C] = FuncionesComunes.Left(ANUNCIO_TEXTO_, 100);
            nr[ANUNCIO_IMAGEN_C] = ANUNCIO_IMAGEN_;
            // The 2048 here must match the MaxLength of 2048 that Nueva sets on ANUNCIO_LINK_C.
            nr[ANUNCIO_LINK_C] = FuncionesComunes.Left(ANUNCIO_LINK_,2048);
            nr[NUEVA_VENTANA_C] = NUEVA_VENTANA_;
            nr[DESDE_C] = DESDE_;
            nr[HASTA_C] = HASTA_;
            nr[ESPOPUP_C] = ESPOPUP_;
            nr[DESCARTABLE_C] = DESCARTABLE_;
            nr[CATEGORIA_C] = CATEGORIA_;
            Rows.Add(nr);
        }

        /// <summary>
        /// This is the reverse of SetTable. Each column value passes through an NN helper of the
        /// property's type before it is assigned.
        /// </summary>
        public override void SetProperty(DataRow r)
        {
            try
            {
                // A null row means "use the first row". If the table is empty, Rows[0] throws, the
                // catch below absorbs it, and every property keeps its old value.
                if (r == null) r = Rows[0];
                // Properties are assigned in order inside one try. If a conversion partway through
                // throws, the properties above it already hold new values and those below keep old
                // ones, and the caller is not told.
                NUMERO_ = FuncionesComunes.NNInt32(r[NUMERO_C]);
                SECCION_ORDEN_ = FuncionesComunes.NNInt32(r[SECCION_ORDEN_C]);
                SECCION_TITULO_ = FuncionesComunes.NNString(r[SECCION_TITULO_C]);
                ANUNCIO_TEXTO_ = FuncionesComunes.NNString(r[ANUNCIO_TEXTO_C]);
                ANUNCIO_IMAGEN_ = FuncionesComunes.NNByte(r[ANUNCIO_IMAGEN_C]);
                ANUNCIO_LINK_ = FuncionesComunes.NNString(r[ANUNCIO_LINK_C]);
                NUEVA_VENTANA_ = FuncionesComunes.NNBoolean(r[NUEVA_VENTANA_C]);
                DESDE_ = FuncionesComunes.NNDateTime(r[DESDE_C]);
                HASTA_ = FuncionesComunes.NNDateTime(r[HASTA_C]);
                ESPOPUP_ = FuncionesComunes.NNBoolean(r[ESPOPUP_C]);
                DESCARTABLE_ = FuncionesComunes.NNBoolean(r[DESCARTABLE_C]);
                CATEGORIA_ = FuncionesComunes.NNInt32(r[CATEGORIA_C]);
            }
            catch (Exception) {}
        }

        /// <summary>
        /// The base constructor runs with ENr first, then Nueva builds the schema. The columns
        /// exist before any other member of this class can run.
        /// </summary>
        public TIENDA_ANUNCIOS(Entorno ENr) : base (ENr)
	    {
		    Nueva();
	    }

        /// <summary>
        /// This runs only from the constructor. Running it twice would fail when Columns.Add meets
        /// a column name that already exists.
        /// </summary>
        private void Nueva()
	    {
            TableName = TableNames.TIENDA_ANUNCIOS;
           
            // Column types come from the DataTypes type-name strings through Type.GetType.
            // NUMERO_C is the only column here with AllowDBNull set to false.
            DataColumn col= Columns.Add(NUMERO_C, System.Type.GetType(DataTypes.INT));
            col.Caption = NUMERO_Caps;
            col.AllowDBNull = false;
            col = Columns.Add(SECCION_ORDEN_C, System.Type.GetType(DataTypes.INT));
            col.Caption = SECCION_ORDEN_Caps;

            col = Columns.Add(SECCION_TITULO_C, System.Type.GetType(DataTypes.STRING));
            col.Caption = SECCION_TITULO_Caps;
            col.MaxLength = 100;
            // Starting string properties as String.Empty means SetTable hands Left a non-null
            // value even if a caller never sets these.
            SECCION_TITULO_ = String.Empty;

            col = Columns.Add(ANUNCIO_TEXTO_C,System.Type.GetType(DataTypes.STRING));
            col.Caption = ANUNCIO_TEXTO_Caps;
            col.MaxLength = 100;
            ANUNCIO_TEXTO_ = String.Empty;

            // There is no MaxLength here, so SetTable stores the byte array without trimming it.
            col = Columns.Add(ANUNCIO_IMAGEN_C, System.Type.GetType(DataTypes.STRBYTE));
            col.Caption = ANUNCIO_IMAGEN_Caps;

            col = Columns.Add(ANUNCIO_LINK_C, System.Type.GetType(DataTypes.STRING));
            col.Caption = ANUNCIO_LINK_Caps;
            col.MaxLength = 2048;
            ANUNCIO_LINK_ = String.Empty;

            col = Columns.Add(NUEVA_VENTANA_C, System.Type.GetType(DataTypes.BOOLEAN));
            col.Caption = NUEVA_VENTANA_Caps;

            col = Columns.Add(DESDE_C, System.Type.GetType(DataTypes.DATETIME));
            col.Caption = DESDE_Caps;

            col = Columns.Add(HASTA_C, System.Type.GetType(DataTypes.DATETIME));
            col.Caption = HASTA_Caps;


            // The BOOLEAN and INT columns from here on keep AllowDBNull at its default. SetTable
            // always writes a value to them anyway.
            col = Columns.Add(ESPOPUP_C, System.Type.GetType(DataTypes.BOOLEAN));
            col.Caption = ESPOPUP_Caps;
            col = Columns.Add(DESCARTABLE_C, System.Type.GetType(DataTypes.BOOLEAN));
            col.Caption = DESCARTABLE_Caps;
            col = Columns.Add(CATEGORIA_C, System.Type.GetType(DataTypes.INT));
            col.Caption = CATEGORIA_Caps;

            // A primary key on NUMERO_C alone also makes that column unique and non-null in the
            // DataTable.
            DataColumn[] keys=new DataColumn[1];	
            keys[0]=Columns[NUMERO_C]; 
            PrimaryKey=keys;
		
	    }

    }

    public partial class TIPMON: Tabla
    {
        /// <summary>
        /// Same pattern as above, but the key is a short. SetProperty therefore reads it with
        /// NNInt16 to match the SHORT column.
        /// </summary>
        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public override void SetTable()
        {
            // The rows are cleared before adding, so the table holds only this record and the key
            // cannot repeat.
            Rows.Clear(); DataRow nr = NewRow();
            nr[NUMERO_C] = NUMERO_;
            // The limit of 40 matches NOMBRE_C's MaxLength of 40 set in Nueva. A longer name would
            // otherwise make the row assignment throw.
            nr[NOMBRE_C] = FuncionesComunes.Left(NOMBRE_,  40);
            Rows.Add(nr);
        }
		
		public override void SetProperty(DataRow r)
        {
            try
            {
                // If the table is empty, Rows[0] fails, the exception is swallowed, and NUMERO_
                // and NOMBRE_ are left unchanged.
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[NUMERO_C]);
                NOMBRE_ = FuncionesComunes.NNString(r[NOMBRE_C]);
            }
            catch (Exception) {}
        }

        /// <summary>
        /// Nueva builds the columns and key once for each instance.
        /// </summary>
        public TIPMON(Entorno ENr) : base (ENr)
	    {
		    Nueva();
	    }

        private void Nueva()
	    {
            TableName = TableNames.TIPMON;
            // The number column uses DataTypes.SHORT so it holds the same range as the short
            // NUMERO_ property.
            DataColumn col= Columns.Add(NUMERO_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = NUMERO_Caps;
            col.AllowDBNull = false;
            col = Columns.Add(NOMBRE_C, System.Type.GetType(DataTypes.STRING));
            col.Caption = NOMBRE_Caps;
            col.MaxLength = 40;
            NOMBRE_ = String.Empty;
            // col still refers to NOMBRE_C at this point, so this makes the name required as well
            // as the key.
            col.AllowDBNull = false;
            DataColumn[] keys=new DataColumn[1];	
            keys[0]=Columns[NUMERO_C]; 
            PrimaryKey=keys;
		
	    }

    }

    public partial class TIPOASIENTOS: Tabla
    {
        /// <summary>
        /// Same layout as TIPMON: a short key and a name of up to 40 characters.
        /// </summary>
        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public override void SetTable()
        {
            Rows.Clear(); DataRow nr = NewRow();
            nr[NUMERO_C] = NUMERO_;
            // This 40 must stay equal to the MaxLength set on NOMBRE_C below.
            nr[NOMBRE_C] = FuncionesComunes.Left(NOMBRE_,  40);
            Rows.Add(nr);
        }
		
		public override void SetProperty(DataRow r)
        {
            try
            {
                // If no row is given and the table is empty, the failure is swallowed and nothing
                // changes.
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[NUMERO_C]);
                NOMBRE_ = FuncionesComunes.NNString(r[NOMBRE_C]);
            }
            catch (Exception) {}
        }

        public TIPOASIENTOS(Entorno ENr) : base (ENr)
	    {
		    Nueva();
	    }

        private void Nueva()
	    {
            TableName = TableNames.TIPOASIENTOS;
            DataColumn col= Columns.Add(NUMERO_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = NUMERO_Caps;
            col.AllowDBNull = false;
            col = Columns.Add(NOMBRE_C, System.Type.GetType(DataTypes.STRING));
            col.Caption = NOMBRE_Caps;
            col.MaxLength = 40;
            NOMBRE_ = String.Empty;
            // This applies to NOMBRE_C, because col was reassigned on the line that added it.
            col.AllowDBNull = false;
            DataColumn[] keys=new DataColumn[1];	
            keys[0]=Columns[NUMERO_C]; 
            PrimaryKey=keys;
		
	    }

    }

    public partial class TIPOCHEQUERAS: Tabla
    {
        /// <summary>
        /// Besides key and name, this record carries two short values, four Single values and a
        /// string in XMLLAY_.
        /// </summary>
        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public short ORIENT_ { get; set; }
        public short TIPHOJ_ { get; set; }
        /// <summary>
        /// These four Single values are copied as they are in both directions, with no range
        /// checks.
        /// </summary>
        public Single HLEFT_ { get; set; }
        public Single HRIGHT_ { get; set; }
        public Single HTOP_ { get; set; }
        public Single HBOTTO_ { get; set; }
        public string XMLLAY_ { get; set; }
        public override void SetTable()
        {
            Rows.Clear(); DataRow nr = NewRow();
            nr[NUMERO_C] = NUMERO_;
            nr[NOMBRE_C] = FuncionesComunes.Left(NOMBRE_,  40);
            nr[ORIENT_C] = ORIENT_;
            nr[TIPHOJ_C] = TIPHOJ_;
            nr[HLEFT_C] = HLEFT_;
            nr[HRIGHT_C] = HRIGHT_;
            nr[HTOP_C] = HTOP_;
            nr[HBOTTO_C] = HBOTTO_;
            // Int32.MaxValue matches the column's MaxLength, so Left never shortens a string of
            // any real length.
            nr[XMLLAY_C] = FuncionesComunes.Left(XMLLAY_,  Int32.MaxValue);
            Rows.Add(nr);
        }
		
		public override void SetProperty(DataRow r)
        {
            try
            {
                // If the table is empty, the swallowed exception leaves all nine properties
                // unchanged.
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[NUMERO_C]);
                NOMBRE_ = FuncionesComunes.NNString(r[NOMBRE_C]);
                ORIENT_ = FuncionesComunes.NNInt16(r[ORIENT_C]);
                TIPHOJ_ = FuncionesComunes.NNInt16(r[TIPHOJ_C]);
                // NNSingle turns the stored value into a Single. It runs in the same try as the
                // rest, so a failure here leaves the later properties unchanged.
                HLEFT_ = FuncionesComunes.NNSingle(r[HLEFT_C]);
                HRIGHT_ = FuncionesComunes.NNSingle(r[HRIGHT_C]);
                HTOP_ = FuncionesComunes.NNSingle(r[HTOP_C]);
                HBOTTO_ = FuncionesComunes.NNSingle(r[HBOTTO_C]);
                XMLLAY_ = FuncionesComunes.NNString(r[XMLLAY_C]);
            }
            catch (Exception) {}
        }

        public TIPOCHEQUERAS(Entorno ENr) : base (ENr)
	    {
		    Nueva();
	    }

        private void Nueva()
	    {
            TableName = TableNames.TIPOCHEQUERAS;
            DataColumn col= Columns.Add(NUMERO_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = NUMERO_Caps;
            col.AllowDBNull = false;
            col = Columns.Add(NOMBRE_C, System.Type.GetType(DataTypes.STRING));
            col.Caption = NOMBRE_Caps;
            col.MaxLength = 40;
            NOMBRE_ = String.Empty;
            col.AllowDBNull = false;
            // ORIENT_C and TIPHOJ_C are SHORT columns to match their short properties. Like the
            // margin columns, they keep the default null rule.
            col = Columns.Add(ORIENT_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = ORIENT_Caps;
            col = Columns.Add(TIPHOJ_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = TIPHOJ_Caps;
            col = Columns.Add(HLEFT_C, System.Type.GetType(DataTypes.SINGLE));
            col.Caption = HLEFT_Caps;
            col = Columns.Add(HRIGHT_C, System.Type.GetType(DataTypes.SINGLE));
            col.Caption = HRIGHT_Caps;
            col = Columns.Add(HTOP_C, System.Type.GetType(DataTypes.SINGLE));
            col.Caption = HTOP_Caps;
            col = Columns.Add(HBOTTO_C, System.Type.GetType(DataTypes.SINGLE));
            col.Caption = HBOTTO_Caps;
            col = Columns.Add(XMLLAY_C, System.Type.GetType(DataTypes.STRING));
            col.Caption = XMLLAY_Caps;
            // A MaxLength of Int32.MaxValue lets DataColumn accept the string at any practical
            // length.
            col.MaxLength = Int32.MaxValue;
            // The empty default keeps XMLLAY_ non-null when SetTable passes it to Left.
            XMLLAY_ = String.Empty;
            DataColumn[] keys=new DataColumn[1];	
            keys[0]=Columns[NUMERO_C]; 
            PrimaryKey=keys;
		
	    }

    }

    public partial class TIPOCOM: Tabla
    {
        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public override void SetTable()
        {
            Rows.Clear(); DataRow nr = NewRow();
            nr[NUMERO_C] = NUMERO_;
            nr[NOMBRE_C] = FuncionesComunes.Left(NOMBRE_,  40);
            Rows.Add(nr);
        }
		
		public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[NUMERO_C]);
                NOMBRE_ = FuncionesComunes.NNString(r[NOMBRE_C]);
            }
            catch (Exception) {}
        }

        public TIPOCOM(Entorno ENr) : base (ENr)
	    {
		    Nueva();
	    }

        private void Nueva()
	    {
            TableName = TableNames.TIPOCOM;
            DataColumn col= Columns.Add(NUMERO_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = NUMERO_Caps;
            col.AllowDBNull = false;
            col = Columns.Add(NOMBRE_C, System.Type.GetType(DataTypes.STRING));
            col.Caption = NOMBRE_Caps;
            col.MaxLength = 40;
            NOMBRE_ = String.Empty;
            // col points at NOMBRE_C here, so the name column is required.
            col.AllowDBNull = false;
            DataColumn[] keys=new DataColumn[1];	
            keys[0]=Columns[NUMERO_C]; 
            PrimaryKey=keys;
		
	    }

    }

    public partial class TIPOCUEBANCO: Tabla
    {
        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public override void SetTable()
        {
            // The single-row rebuild is the same as in the other classes. The name is cut to the
            // column's limit of 40.
            Rows.Clear(); DataRow nr = NewRow();
            nr[NUMERO_C] = NUMERO_;
            nr[NOMBRE_C] = FuncionesComunes.Left(NOMBRE_,  40);
            Rows.Add(nr);
        }
		
		public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[NUMERO_C]);
                NOMBRE_ = FuncionesComunes.NNString(r[NOMBRE_C]);
            }
            catch (Exception) {}
        }

        public TIPOCUEBANCO(Entorno ENr) : base (ENr)
	    {
		    Nueva();
	    }

        private void Nueva()
	    {
            TableName = TableNames.TIPOCUEBANCO;
            DataColumn col= Columns.Add(NUMERO_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = NUMERO_Caps;
            col.AllowDBNull = false;
            col = Columns.Add(NOMBRE_C, System.Type.GetType(DataTypes.STRING));
            col.Caption = NOMBRE_Caps;
            col.MaxLength = 40;
            NOMBRE_ = String.Empty;
            // As in most of these classes, NOMBRE_C is made non-null after its length is set.
            col.AllowDBNull = false;
            DataColumn[] keys=new DataColumn[1];	
            keys[0]=Columns[NUMERO_C]; 
            PrimaryKey=keys;
		
	    }

    }

    public partial class TIPOCUENTA: Tabla
    {
        /// <summary>
        /// Besides key and name, this adds a Boolean in ESDEUD_ and a string in CUENTA_ limited to
        /// 12 characters.
        /// </summary>
        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public bool ESDEUD_ { get; set; }
        public string CUENTA_ { get; set; }
        public override void SetTable()
        {
            Rows.Clear(); DataRow nr = NewRow();
            nr[NUMERO_C] = NUMERO_;
            nr[NOMBRE_C] = FuncionesComunes.Left(NOMBRE_,  40);
            nr[ESDEUD_C] = ESDEUD_;
            // The 12 here matches CUENTA_C's MaxLength of 12 set in Nueva.
            nr[CUENTA_C] = FuncionesComunes.Left(CUENTA_,  12);
            Rows.Add(nr);
        }
		
		public override void SetProperty(DataRow r)
        {
            try
            {
                // If the table is empty, Rows[0] throws, the catch absorbs it, and the four
                // properties keep their values.
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[NUMERO_C]);
                NOMBRE_ = FuncionesComunes.NNString(r[NOMBRE_C]);
                ESDEUD_ = FuncionesComunes.NNBoolean(r[ESDEUD_C]);
                CUENTA_ = FuncionesComunes.NNString(r[CUENTA_C]);
            }
            catch (Exception) {}
        }

        public TIPOCUENTA(Entorno ENr) : base (ENr)
	    {
		    Nueva();
	    }

        private void Nueva()
	    {
            TableName = TableNames.TIPOCUENTA;
            DataColumn col= Columns.Add(NUMERO_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = NUMERO_Caps;
            col.AllowDBNull = false;
            col = Columns.Add(NOMBRE_C, System.Type.GetType(DataTypes.STRING));
            col.Caption = NOMBRE_Caps;
            col.MaxLength = 40;
            NOMBRE_ = String.Empty;
            col.AllowDBNull = false;
            col = Columns.Add(ESDEUD_C, System.Type.GetType(DataTypes.BOOLEAN));
            col.Caption = ESDEUD_Caps;
            col = Columns.Add(CUENTA_C, System.Type.GetType(DataTypes.STRING));
            col.Caption = CUENTA_Caps;
            col.MaxLength = 12;
            // CUENTA_C keeps the default null rule, but this empty default still gives SetTable a
            // non-null string.
            CUENTA_ = String.Empty;
            DataColumn[] keys=new DataColumn[1];	
            keys[0]=Columns[NUMERO_C]; 
            PrimaryKey=keys;
		
            // This stores the column's own name constant under the DataColumnProperty.C_Mask key.
            // ExtendedProperties.Add throws if that key is already present, so the line relies on
            // Nueva running once.
            Columns[CUENTA_C].ExtendedProperties.Add(DataColumnProperty.C_Mask, CUENTA_C);
	    }

    }

    public partial class TIPOIMAGENES: Tabla
    {
        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public override void SetTable()
        {
            Rows.Clear(); DataRow nr = NewRow();
            nr[NUMERO_C] = NUMERO_;
            // The name is limited to 40 characters, the same as NOMBRE_C's MaxLength.
            nr[NOMBRE_C] = FuncionesComunes.Left(NOMBRE_,  40);
            Rows.Add(nr);
        }
		
		public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[NUMERO_C]);
                NOMBRE_ = FuncionesComunes.NNString(r[NOMBRE_C]);
            }
            catch (Exception) {}
        }

        public TIPOIMAGENES(Entorno ENr) : base (ENr)
	    {
		    Nueva();
	    }

        private void Nueva()
	    {
            TableName = TableNames.TIPOIMAGENES;
            DataColumn col= Columns.Add(NUMERO_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = NUMERO_Caps;
            col.AllowDBNull = false;
            col = Columns.Add(NOMBRE_C, System.Type.GetType(DataTypes.STRING));
            col.Caption = NOMBRE_Caps;
            col.MaxLength = 40;
            NOMBRE_ = String.Empty;
            // This marks NOMBRE_C as required, because col was last assigned to that column.
            col.AllowDBNull = false;
            DataColumn[] keys=new DataColumn[1];	
            keys[0]=Columns[NUMERO_C]; 
            PrimaryKey=keys;
		
	    }

    }

    public partial class TIPOIMPRESION: Tabla
    {
        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public override void SetTable()
        {
            Rows.Clear(); DataRow nr = NewRow();
            nr[NUMERO_C] = NUMERO_;
            // The limit of 40 here must change together with the MaxLength in Nueva.
            nr[NOMBRE_C] = FuncionesComunes.Left(NOMBRE_,  40);
            Rows.Add(nr);
        }
		
		public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[NUMERO_C]);
                NOMBRE_ = FuncionesComunes.NNString(r[NOMBRE_C]);
            }
            catch (Exception) {}
        }

        public TIPOIMPRESION(Entorno ENr) : base (ENr)
	    {
		    Nueva();
	    }

        private void Nueva()
	    {
            TableName = TableNames.TIPOIMPRESION;
            DataColumn col= Columns.Add(NUMERO_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = NUMERO_Caps;
            col.AllowDBNull = false;
            col = Columns.Add(NOMBRE_C, System.Type.GetType(DataTypes.STRING));
            col.Caption = NOMBRE_Caps;
            col.MaxLength = 40;
            NOMBRE_ = String.Empty;
            // NOMBRE_C is required here as well.
            col.AllowDBNull = false;
            DataColumn[] keys=new DataColumn[1];	
            keys[0]=Columns[NUMERO_C]; 
            PrimaryKey=keys;
		
	    }

    }

    public partial class TIPOMAQUINAS: Tabla
    {
        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public override void SetTable()
        {
            Rows.Clear(); DataRow nr = NewRow();
            nr[NUMERO_C] = NUMERO_;
            // The 40 passed to Left matches the MaxLength set on NOMBRE_C below.
            nr[NOMBRE_C] = FuncionesComunes.Left(NOMBRE_,  40);
            Rows.Add(nr);
        }
		
		public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[NUMERO_C]);
                NOMBRE_ = FuncionesComunes.NNString(r[NOMBRE_C]);
            }
            catch (Exception) {}
        }

        public TIPOMAQUINAS(Entorno ENr) : base (ENr)
	    {
		    Nueva();
	    }

        private void Nueva()
	    {
            TableName = TableNames.TIPOMAQUINAS;
            DataColumn col= Columns.Add(NUMERO_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = NUMERO_Caps;
            col.AllowDBNull = false;
            col = Columns.Add(NOMBRE_C, System.Type.GetType(DataTypes.STRING));
            col.Caption = NOMBRE_Caps;
            col.MaxLength = 40;
            // Unlike most NOMBRE_C columns in this file, this one keeps the default AllowDBNull.
            // This default only keeps SetTable from passing null to Left.
            NOMBRE_ = String.Empty;
            DataColumn[] keys=new DataColumn[1];	
            keys[0]=Columns[NUMERO_C]; 
            PrimaryKey=keys;
		
	    }

    }

    public partial class TIPOMENSAJES: Tabla
    {
        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public override void SetTable()
        {
            Rows.Clear(); DataRow nr = NewRow();
            nr[NUMERO_C] = NUMERO_;
            // The name is cut to the same 40 characters as the column limit.
            nr[NOMBRE_C] = FuncionesComunes.Left(NOMBRE_,  40);
            Rows.Add(nr);
        }
		
		public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[NUMERO_C]);
                NOMBRE_ = FuncionesComunes.NNString(r[NOMBRE_C]);
            }
            catch (Exception) {}
        }

        public TIPOMENSAJES(Entorno ENr) : base (ENr)
	    {
		    Nueva();
	    }

        private void Nueva()
	    {
            TableName = TableNames.TIPOMENSAJES;
            DataColumn col= Columns.Add(NUMERO_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = NUMERO_Caps;
            col.AllowDBNull = false;
            col = Columns.Add(NOMBRE_C, System.Type.GetType(DataTypes.STRING));
            col.Caption = NOMBRE_Caps;
            col.MaxLength = 40;
            NOMBRE_ = String.Empty;
            // col is the NOMBRE_C column at this point, so the name becomes required.
            col.AllowDBNull = false;
            DataColumn[] keys=new DataColumn[1];	
            keys[0]=Columns[NUMERO_C]; 
            PrimaryKey=keys;
		
	    }

    }

    public partial class TIPOMONEDAS: Tabla
    {
        /// <summary>
        /// This record is made of three shorts and a decimal, with no strings. SetTable therefore
        /// trims nothing.
        /// </summary>
        public short NUMERO_ { get; set; }
        public short NUMMON_ { get; set; }
        public short TIPO_ { get; set; }
        public decimal VALOR_ { get; set; }
        public override void SetTable()
        {
            Rows.Clear(); DataRow nr = NewRow();
            nr[NUMERO_C] = NUMERO_;
            nr[NUMMON_C] = NUMMON_;
            nr[TIPO_C] = TIPO_;
            // The decimal is stored as is. Nothing here limits its precision or scale.
            nr[VALOR_C] = VALOR_;
            Rows.Add(nr);
        }
		
		public override void SetProperty(DataRow r)
        {
            try
            {
                // If the table is empty, the swallowed error leaves NUMERO_, NUMMON_, TIPO_ and
                // VALOR_ as they were.
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[NUMERO_C]);
                NUMMON_ = FuncionesComunes.NNInt16(r[NUMMON_C]);
                TIPO_ = FuncionesComunes.NNInt16(r[TIPO_C]);
                VALOR_ = FuncionesComunes.NNDecimal(r[VALOR_C]);
            }
            catch (Exception) {}
        }

        public TIPOMONEDAS(Entorno ENr) : base (ENr)
	    {
		    Nueva();
	    }

        private void Nueva()
	    {
            TableName = TableNames.TIPOMONEDAS;
            DataColumn col= Columns.Add(NUMERO_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = NUMERO_Caps;
            col.AllowDBNull = false;
            // In this class every column, not only the key, has AllowDBNull set to false.
            col = Columns.Add(NUMMON_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = NUMMON_Caps;
            col.AllowDBNull = false;
            col = Columns.Add(TIPO_C, System.Type.GetType(DataTypes.SHORT));
            col.Caption = TIPO_Caps;
            col.AllowDBNull = false;
            col = Columns.Add(VALOR_C, System.Type.GetType(DataTypes.DECIMAL));
            col.Caption = VALOR_Caps;
            col.AllowDBNull = false;
            DataColumn[] keys=new DataColumn[1];	
            keys[0]=Columns[NUMERO_C]; 
            PrimaryKey=keys;
		
            // These two lines store NUMERO_C's name as the value under the C_Relacion key on
            // NUMMON_C and under C_RelacionTipo on TIPO_C. Both are added after the key is set,
            // and each Add would throw if its key were already present.
            Columns[NUMMON_C].ExtendedProperties.Add(DataColumnProperty.C_Relacion, NUMERO_C);
            Columns[TIPO_C].ExtendedProperties.Add(DataColumnProperty.C_RelacionTipo, NUMERO_C);
	    }

    }



}
