using Comunes;
using System;
using System.Data;
using BE_Queries;

namespace SylaVel
{
    #region |[ T A B L A : R E P O R T E S ]|

    /// <summary>
    /// Clase que define la estructura de la tabla REPORTES, y permite la carga y lectura de propiedades de los valores
    /// de la tabla.
    /// <para>K: NUMINT_</para>
    /// </summary>
    public class REPORTES: Tabla
    {
        #region Propiedades
        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NUMINT_
        /// </summary>
        public System.Int16 NUMINT_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: USUARI_
        /// </summary>
        public System.Int16 USUARI_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: FECALT_
        /// </summary>
        public System.DateTime FECALT_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: DESCRI_
        /// </summary>
        public System.String DESCRI_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: REPORT_
        /// </summary>
        public System.String REPORT_ { get; set; }

        #endregion // Fin Propiedades

        #region Metodos
        /// <summary>
        /// Este metodo permite cargar la estructura Columnas-Filas con los datos antes de ser procesado en la base de datos.
        /// NOTA: Este metodo se usa en caso de querer procesar una tabla (Actualizar, Insertar, o Eliminar) pero cargando
        /// los campos por codigo, es decir: Tabla.NOMBRECAMPO_ = Dato;
        /// </summary>
        public override void SetTable()
        {
            // Clearing first means the table always holds exactly one row after this call, built
            // from the current property values. Any rows loaded earlier are discarded, so call
            // SetProperty before this if their values are still needed.
            Rows.Clear();
            DataRow NewRow = this.NewRow();
            // Value-type properties are never null, so the columns marked AllowDBNull = false in
            // Nueva are always satisfied here.
            NewRow[a.ai.뀻뀴()] = this.NUMINT_;
            NewRow[a.ai.끮끢()] = this.USUARI_;
            NewRow[a.ai.뀰()] = this.FECALT_;
            // The text is cut to 40 characters to match the column's MaxLength set in Nueva. A
            // DataColumn rejects longer strings with an exception, so this limit and the one in
            // Nueva must change together. For example, a 55-character description is stored as its
            // first 40 characters.
            NewRow[a.ai.뀨끦()] = FuncionesComunes.Left(this.DESCRI_, 40);
            // The Int32.MaxValue limit matches the column's MaxLength, so in practice the text is
            // never shortened. It still passes through Left like the other text fields.
            NewRow[a.ai.뀒끪()] = FuncionesComunes.Left(this.REPORT_, Int32.MaxValue);

            // The row is added only after every field is set. If a column constraint rejects a
            // value, the exception is raised on the assignment and the table stays empty, because
            // it was cleared above.
            Rows.Add(NewRow);
        }

        /// <summary>
        /// Este metodo carga los datos de una fila dada a las propiedades del objeto. NOTA: Si no se envia una fila (Valor Nullo), carga los datos de la primer fila de la tabla.
        /// </summary>
        /// <param name="r">
        /// Parametro DataRow con la fila que contiene los datos, por defecto si el parametro es null,
        /// carga los valores de la primer fila de la tabla.
        /// </param>
        public override void SetProperty(DataRow r)
        {
            // Any failure leaves the properties that were already assigned and keeps the old
            // values for the rest. For example, a null row on an empty table fails at Rows[0]
            // before any property changes.
            try
            {
                // A null row means "use the first row". It relies on a previous load or SetTable
                // having filled the table.
                if (r == null)
                    r = Rows[0];
                
                // The NN conversions turn each column value into the property's type. The Int16
                // readers here must stay in step with the Int16 column types declared in Nueva.
                NUMINT_ = FuncionesComunes.NNInt16(r[a.ai.뀻뀴()]);
                USUARI_ = FuncionesComunes.NNInt16(r[a.ai.끮끢()]);
                FECALT_ = FuncionesComunes.NNDateTime(r[a.ai.뀰()]);
                DESCRI_= FuncionesComunes.NNString(r[a.ai.뀨끦()]);
                REPORT_ = FuncionesComunes.NNString(r[a.ai.뀒끪()]);
            }
            catch (Exception ex)
            {}
        }
        #endregion // Fin Metodos

        #region Constructor
        /// <summary>
        /// Constructor de la Tabla REPORTES, se tiene que pasar como parametro un objeto de tipo {Entorno}. Para que el objeto se inicialize y cree.
        /// </summary>
        /// <param name="ENr">Objeto de tipo Entorno. Para que obtenga su definicion y lo enlace con las clases de acceso a datos y genera el objeto en memoria..</param>
        public REPORTES(Entorno ENr) : base (ENr) 
        {
            // The structure must exist before any SetTable or SetProperty call, because both index
            // columns by name.
            Nueva();
        }

        /// <summary>
        /// Funcion interna con la estructura de la tabla al iniciar el sistema, inclusive define las llaves primarias.
        /// </summary>
        private void Nueva()
        {
            // Columns are added below in the same order that SetTable fills them. The key is set
            // last, because it looks the key column up by name and that column must already exist.
            TableName = a.ai.끊뀉();

            DataColumn dc;
            dc = Columns.Add(a.ai.뀻뀴(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.끣끣();
            // The key column and the user column reject DBNull. The matching properties are value
            // types, so SetTable always supplies a value for them.
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.끮끢(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.뀌뀁();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.뀰(),  System.Type.GetType(a.ai.뀾끴()));
            dc.Caption = a.ai.끣뀑();

            dc = Columns.Add(a.ai.뀨끦(),  System.Type.GetType(a.ai.뀟끦()));
            dc.Caption = a.ai.뀨뀣();
            // This must equal the length passed to Left in SetTable, or SetTable will throw on
            // longer text.
            dc.MaxLength = 40;
            // The property gets its initial value here, so SetTable has a value to pass to Left
            // even if the caller never sets this property.
            DESCRI_ = a.ai.끣();

            dc = Columns.Add(a.ai.뀒끪(),  System.Type.GetType(a.ai.뀟끦()));
            dc.Caption = a.ai.뀒끕();
            // Int32.MaxValue makes the length limit effectively unbounded for this column.
            dc.MaxLength = Int32.MaxValue;
            REPORT_ = a.ai.끣();

            // The key has a single column, so two rows with the same NUMINT_ cannot exist in this
            // table at the same time.
            DataColumn[] dcp = new DataColumn[1];
            dcp[0] = Columns[a.ai.뀻뀴()];
            PrimaryKey = dcp;
        }
        #endregion // Fin Metodos
    }
    #endregion // Fin Class

    #region |[ T A B L A : R E S P O N S A B L E S _ R E L A C I O N E S ]|

    /// <summary>
    /// Clase que define la estructura de la tabla RESPONSABLES_RELACIONES, y permite la carga y lectura de propiedades de los valores
    /// de la tabla.
    /// <para>K: NUMERO_</para>
    /// </summary>
    public class RESPONSABLES_RELACIONES: Tabla
    {
        #region Propiedades
        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NUMERO_
        /// </summary>
        public System.Int16 NUMERO_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NOMBRE_
        /// </summary>
        public System.String NOMBRE_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: DESHAB_
        /// </summary>
        public System.Int16 DESHAB_ { get; set; }

        #endregion // Fin Propiedades

        #region Metodos
        /// <summary>
        /// Este metodo permite cargar la estructura Columnas-Filas con los datos antes de ser procesado en la base de datos.
        /// NOTA: Este metodo se usa en caso de querer procesar una tabla (Actualizar, Insertar, o Eliminar) pero cargando
        /// los campos por codigo, es decir: Tabla.NOMBRECAMPO_ = Dato;
        /// </summary>
        public override void SetTable()
        {
            // Same single-row contract as the other tables: earlier rows are discarded and only
            // the current properties remain.
            Rows.Clear();
            DataRow NewRow = this.NewRow();
            NewRow[a.ai.뀀()] = this.NUMERO_;
            // 40 matches the MaxLength of the name column in Nueva. For example, a 41-character
            // name loses its last character.
            NewRow[a.ai.뀻뀙()] = FuncionesComunes.Left(this.NOMBRE_, 40);
            // The Int16 property is copied as is. No length rule applies to numeric columns.
            NewRow[a.ai.끆뀜()] = this.DESHAB_;

            Rows.Add(NewRow);
        }

        /// <summary>
        /// Este metodo carga los datos de una fila dada a las propiedades del objeto. NOTA: Si no se envia una fila (Valor Nullo), carga los datos de la primer fila de la tabla.
        /// </summary>
        /// <param name="r">
        /// Parametro DataRow con la fila que contiene los datos, por defecto si el parametro es null,
        /// carga los valores de la primer fila de la tabla.
        /// </param>
        public override void SetProperty(DataRow r)
        {
            try
            {
                // A null row falls back to the first row. With an empty table the lookup fails and
                // the properties keep their old values.
                if (r == null)
                    r = Rows[0];
                
                NUMERO_ = FuncionesComunes.NNInt16(r[a.ai.뀀()]);
                NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
                // The Int16 reader matches the Int16 type declared for this column in Nueva.
                DESHAB_ = FuncionesComunes.NNInt16(r[a.ai.끆뀜()]);
            }
            catch (Exception ex)
            {}
        }
        #endregion // Fin Metodos

        #region Constructor
        /// <summary>
        /// Constructor de la Tabla RESPONSABLES_RELACIONES, se tiene que pasar como parametro un objeto de tipo {Entorno}. Para que el objeto se inicialize y cree.
        /// </summary>
        /// <param name="ENr">Objeto de tipo Entorno. Para que obtenga su definicion y lo enlace con las clases de acceso a datos y genera el objeto en memoria..</param>
        public RESPONSABLES_RELACIONES(Entorno ENr) : base (ENr) 
        {
            // Builds the columns and the key once per instance. Nothing else here adds them.
            Nueva();
        }

        /// <summary>
        /// Funcion interna con la estructura de la tabla al iniciar el sistema, inclusive define las llaves primarias.
        /// </summary>
        private void Nueva()
        {
            // Only the key column rejects DBNull. The third column accepts it, although SetTable
            // always writes a value there.
            TableName = a.ai.끊꿾();

            DataColumn dc;
            dc = Columns.Add(a.ai.뀀(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.뀧끗();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.뀻뀙(),  System.Type.GetType(a.ai.뀟끦()));
            dc.Caption = a.ai.뀧끨();
            // Keep this equal to the Left length in SetTable.
            dc.MaxLength = 40;
            NOMBRE_ = a.ai.끣();

            dc = Columns.Add(a.ai.끆뀜(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.끊뀜();

            // The single-column key on NUMERO_ makes duplicate numbers in one table instance fail
            // on Rows.Add.
            DataColumn[] dcp = new DataColumn[1];
            dcp[0] = Columns[a.ai.뀀()];
            PrimaryKey = dcp;
        }
        #endregion // Fin Metodos
    }
    #endregion // Fin Class

    #region |[ T A B L A : R M A ]|

    /// <summary>
    /// Clase que define la estructura de la tabla RMA, y permite la carga y lectura de propiedades de los valores
    /// de la tabla.
    /// <para>K: NUMERO_</para>
    /// </summary>
    public class RMA: Tabla
    {
        #region Propiedades
        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NUMERO_
        /// </summary>
        public System.Int32 NUMERO_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NROSER_
        /// </summary>
        public System.Int32 NROSER_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: DEFECT_
        /// </summary>
        public System.Int16 DEFECT_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: TECNIC_
        /// </summary>
        public System.Int16 TECNIC_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: RECONO_
        /// </summary>
        public System.Int16 RECONO_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: ASIVTA_
        /// </summary>
        public System.Int32 ASIVTA_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: REGVTA_
        /// </summary>
        public System.Int16 REGVTA_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: ASICOM_
        /// </summary>
        public System.Int32 ASICOM_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: REGCOM_
        /// </summary>
        public System.Int16 REGCOM_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NOCCOM_
        /// </summary>
        public System.Int32 NOCCOM_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: RECHAZ_
        /// </summary>
        public System.Int16 RECHAZ_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NOCVTA_
        /// </summary>
        public System.Int32 NOCVTA_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: FECANU_
        /// </summary>
        public System.DateTime FECANU_ { get; set; }

        #endregion // Fin Propiedades

        #region Metodos
        /// <summary>
        /// Este metodo permite cargar la estructura Columnas-Filas con los datos antes de ser procesado en la base de datos.
        /// NOTA: Este metodo se usa en caso de querer procesar una tabla (Actualizar, Insertar, o Eliminar) pero cargando
        /// los campos por codigo, es decir: Tabla.NOMBRECAMPO_ = Dato;
        /// </summary>
        public override void SetTable()
        {
            // After this call the table holds exactly one row, built from the thirteen properties
            // below.
            Rows.Clear();
            DataRow NewRow = this.NewRow();
            // Key and serial columns are Int32, while several code columns are Int16. The property
            // types must keep matching these column types, or the assignment fails its conversion.
            NewRow[a.ai.뀀()] = this.NUMERO_;
            NewRow[a.ai.뀾뀖()] = this.NROSER_;
            NewRow[a.ai.끆끅()] = this.DEFECT_;
            NewRow[a.ai.뀆끕()] = this.TECNIC_;
            NewRow[a.ai.끊끈()] = this.RECONO_;
            NewRow[a.ai.끊끧()] = this.ASIVTA_;
            NewRow[a.ai.끊끙()] = this.REGVTA_;
            NewRow[a.ai.끊뀙()] = this.ASICOM_;
            NewRow[a.ai.끛꿹()] = this.REGCOM_;
            NewRow[a.ai.끛뀻()] = this.NOCCOM_;
            NewRow[a.ai.끛끮()] = this.RECHAZ_;
            NewRow[a.ai.끛뀟()] = this.NOCVTA_;
            // FECANU_ is a non-nullable DateTime, so an unset property writes DateTime's default
            // value rather than DBNull.
            NewRow[a.ai.끄뀕()] = this.FECANU_;

            Rows.Add(NewRow);
        }

        /// <summary>
        /// Este metodo carga los datos de una fila dada a las propiedades del objeto. NOTA: Si no se envia una fila (Valor Nullo), carga los datos de la primer fila de la tabla.
        /// </summary>
        /// <param name="r">
        /// Parametro DataRow con la fila que contiene los datos, por defecto si el parametro es null,
        /// carga los valores de la primer fila de la tabla.
        /// </param>
        public override void SetProperty(DataRow r)
        {
            // A conversion failure on any column stops the loading at that column. Properties
            // before it take the new values, and the rest keep their old ones.
            try
            {
                // A null row selects the first row, which only exists after a load or SetTable.
                if (r == null)
                    r = Rows[0];
                
                NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
                NROSER_ = FuncionesComunes.NNInt32(r[a.ai.뀾뀖()]);
                DEFECT_ = FuncionesComunes.NNInt16(r[a.ai.끆끅()]);
                TECNIC_ = FuncionesComunes.NNInt16(r[a.ai.뀆끕()]);
                RECONO_ = FuncionesComunes.NNInt16(r[a.ai.끊끈()]);
                ASIVTA_ = FuncionesComunes.NNInt32(r[a.ai.끊끧()]);
                REGVTA_ = FuncionesComunes.NNInt16(r[a.ai.끊끙()]);
                ASICOM_ = FuncionesComunes.NNInt32(r[a.ai.끊뀙()]);
                REGCOM_ = FuncionesComunes.NNInt16(r[a.ai.끛꿹()]);
                NOCCOM_ = FuncionesComunes.NNInt32(r[a.ai.끛뀻()]);
                RECHAZ_ = FuncionesComunes.NNInt16(r[a.ai.끛끮()]);
                NOCVTA_ = FuncionesComunes.NNInt32(r[a.ai.끛뀟()]);
                // NNDateTime converts whatever the column holds. The property cannot represent
                // DBNull, so it receives whatever value the converter produces for it.
                FECANU_ = FuncionesComunes.NNDateTime(r[a.ai.끄뀕()]);
            }
            catch (Exception ex)
            {}
        }
        #endregion // Fin Metodos

        #region Constructor
        /// <summary>
        /// Constructor de la Tabla RMA, se tiene que pasar como parametro un objeto de tipo {Entorno}. Para que el objeto se inicialize y cree.
        /// </summary>
        /// <param name="ENr">Objeto de tipo Entorno. Para que obtenga su definicion y lo enlace con las clases de acceso a datos y genera el objeto en memoria..</param>
        public RMA(Entorno ENr) : base (ENr) 
        {
            // The extended properties added in Nueva use Add, which throws on a duplicate key, so
            // Nueva must run only once per instance.
            Nueva();
        }

        /// <summary>
        /// Funcion interna con la estructura de la tabla al iniciar el sistema, inclusive define las llaves primarias.
        /// </summary>
        private void Nueva()
        {
            // Columns are declared in the same order as SetTable and SetProperty use them.
            TableName = a.ai.끛꿿();

            DataColumn dc;
            dc = Columns.Add(a.ai.뀀(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.뀧끗();
            dc.AllowDBNull = false;
            // This extended-property entry is attached to the key column as soon as the column
            // exists, before the key itself is set. Code reading ExtendedProperties finds it on
            // the column by its key.
            Columns[a.ai.뀀()].ExtendedProperties.Add(a.ai.뀂뀰(), a.ai.끛뀧());

            dc = Columns.Add(a.ai.뀾뀖(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.끞끤();
            // NROSER_ also rejects DBNull even though it is not part of the key. Its Int32
            // property guarantees a value from SetTable.
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.끆끅(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.끆뀝();

            dc = Columns.Add(a.ai.뀆끕(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.끊끮();

            dc = Columns.Add(a.ai.끊끈(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.끛뀾();

            dc = Columns.Add(a.ai.끊끧(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.끛뀨();

            dc = Columns.Add(a.ai.끊끙(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.끛끥();

            dc = Columns.Add(a.ai.끊뀙(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.끛뀭();

            dc = Columns.Add(a.ai.끛꿹(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.끛뀂();

            dc = Columns.Add(a.ai.끛뀻(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.끛뀌();

            dc = Columns.Add(a.ai.끛끮(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.끛끣();

            dc = Columns.Add(a.ai.끛뀟(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.끛뀣();

            dc = Columns.Add(a.ai.끄뀕(),  System.Type.GetType(a.ai.뀾끴()));
            dc.Caption = a.ai.끄뀈();

            // The key is only NUMERO_, so several rows may share a serial number. Only NUMERO_
            // duplicates are refused.
            DataColumn[] dcp = new DataColumn[1];
            dcp[0] = Columns[a.ai.뀀()];
            PrimaryKey = dcp;
            // These entries on the two Int16 code columns are added after the key. Each key may
            // appear once per column's ExtendedProperties, since Add throws on repeats.
            Columns[a.ai.끆끅()].ExtendedProperties.Add(a.ai.뀲꿸(), a.ai.뀀());
            Columns[a.ai.뀆끕()].ExtendedProperties.Add(a.ai.끊뀨(), a.ai.뀀());

        }
        #endregion // Fin Metodos
    }
    #endregion // Fin Class

    #region |[ T A B L A : R U B R O S ]|

    /// <summary>
    /// Clase que define la estructura de la tabla RUBROS, y permite la carga y lectura de propiedades de los valores
    /// de la tabla.
    /// <para>K: NUMERO_</para>
    /// </summary>
    public class RUBROS: Tabla
    {
        #region Propiedades
        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NUMERO_
        /// </summary>
        public System.Int16 NUMERO_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NOMBRE_
        /// </summary>
        public System.String NOMBRE_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: CODART_
        /// </summary>
        public System.String CODART_ { get; set; }

        #endregion // Fin Propiedades

        #region Metodos
        /// <summary>
        /// Este metodo permite cargar la estructura Columnas-Filas con los datos antes de ser procesado en la base de datos.
        /// NOTA: Este metodo se usa en caso de querer procesar una tabla (Actualizar, Insertar, o Eliminar) pero cargando
        /// los campos por codigo, es decir: Tabla.NOMBRECAMPO_ = Dato;
        /// </summary>
        public override void SetTable()
        {
            // The single-row rule applies here as well: earlier rows are discarded.
            Rows.Clear();
            DataRow NewRow = this.NewRow();
            NewRow[a.ai.뀀()] = this.NUMERO_;
            NewRow[a.ai.뀻뀙()] = FuncionesComunes.Left(this.NOMBRE_, 40);
            // CODART_ is cut to 20 characters, matching its MaxLength in Nueva. For example, a
            // 25-character code keeps only its first 20 characters.
            NewRow[a.ai.뀭뀚()] = FuncionesComunes.Left(this.CODART_, 20);

            Rows.Add(NewRow);
        }

        /// <summary>
        /// Este metodo carga los datos de una fila dada a las propiedades del objeto. NOTA: Si no se envia una fila (Valor Nullo), carga los datos de la primer fila de la tabla.
        /// </summary>
        /// <param name="r">
        /// Parametro DataRow con la fila que contiene los datos, por defecto si el parametro es null,
        /// carga los valores de la primer fila de la tabla.
        /// </param>
        public override void SetProperty(DataRow r)
        {
            try
            {
                // Falls back to the first row when no row is given. An empty table leaves the
                // properties unchanged.
                if (r == null)
                    r = Rows[0];
                
                NUMERO_ = FuncionesComunes.NNInt16(r[a.ai.뀀()]);
                NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
                CODART_ = FuncionesComunes.NNString(r[a.ai.뀭뀚()]);
            }
            catch (Exception ex)
            {}
        }
        #endregion // Fin Metodos

        #region Constructor
        /// <summary>
        /// Constructor de la Tabla RUBROS, se tiene que pasar como parametro un objeto de tipo {Entorno}. Para que el objeto se inicialize y cree.
        /// </summary>
        /// <param name="ENr">Objeto de tipo Entorno. Para que obtenga su definicion y lo enlace con las clases de acceso a datos y genera el objeto en memoria..</param>
        public RUBROS(Entorno ENr) : base (ENr) 
        {
            // Builds the structure once. A second Nueva call would fail on the duplicate column
            // names.
            Nueva();
        }

        /// <summary>
        /// Funcion interna con la estructura de la tabla al iniciar el sistema, inclusive define las llaves primarias.
        /// </summary>
        private void Nueva()
        {
            TableName = a.ai.끛끆();

            DataColumn dc;
            dc = Columns.Add(a.ai.뀀(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.뀧끗();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.뀻뀙(),  System.Type.GetType(a.ai.뀟끦()));
            dc.Caption = a.ai.뀧끨();
            dc.MaxLength = 40;
            // The string properties get their initial values together with their columns, so
            // SetTable always has a value to truncate.
            NOMBRE_ = a.ai.끣();

            dc = Columns.Add(a.ai.뀭뀚(),  System.Type.GetType(a.ai.뀟끦()));
            dc.Caption = a.ai.뀨뀂();
            // Keep this 20 in step with the Left call in SetTable.
            dc.MaxLength = 20;
            CODART_ = a.ai.끣();

            DataColumn[] dcp = new DataColumn[1];
            dcp[0] = Columns[a.ai.뀀()];
            PrimaryKey = dcp;
            // This is metadata on the CODART_ column only. It does not change the column's type,
            // length or nullability.
            Columns[a.ai.뀭뀚()].ExtendedProperties.Add(a.ai.뀣끯(), a.ai.뀃());
        }
        #endregion // Fin Metodos
    }
    #endregion // Fin Class

    #region |[ T A B L A : R U B R O S _ A R T ]|

    /// <summary>
    /// Clase que define la estructura de la tabla RUBROS_ART, y permite la carga y lectura de propiedades de los valores
    /// de la tabla.
    /// <para>K: NUMERO_</para>
    /// </summary>
    public class RUBROS_ART: Tabla
    {
        #region Propiedades
        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NUMERO_
        /// </summary>
        public System.Int16 NUMERO_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NOMBRE_
        /// </summary>
        public System.String NOMBRE_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: UNINEG_
        /// </summary>
        public System.Int16 UNINEG_ { get; set; }

        #endregion // Fin Propiedades

        #region Metodos
        /// <summary>
        /// Este metodo permite cargar la estructura Columnas-Filas con los datos antes de ser procesado en la base de datos.
        /// NOTA: Este metodo se usa en caso de querer procesar una tabla (Actualizar, Insertar, o Eliminar) pero cargando
        /// los campos por codigo, es decir: Tabla.NOMBRECAMPO_ = Dato;
        /// </summary>
        public override void SetTable()
        {
            // This call replaces all rows with one row built from the properties.
            Rows.Clear();
            DataRow NewRow = this.NewRow();
            NewRow[a.ai.뀀()] = this.NUMERO_;
            NewRow[a.ai.뀻뀙()] = FuncionesComunes.Left(this.NOMBRE_, 40);
            // UNINEG_ is copied without conversion. Its Int16 type must match the column declared
            // in Nueva.
            NewRow[a.ai.뀈()] = this.UNINEG_;

            Rows.Add(NewRow);
        }

        /// <summary>
        /// Este metodo carga los datos de una fila dada a las propiedades del objeto. NOTA: Si no se envia una fila (Valor Nullo), carga los datos de la primer fila de la tabla.
        /// </summary>
        /// <param name="r">
        /// Parametro DataRow con la fila que contiene los datos, por defecto si el parametro es null,
        /// carga los valores de la primer fila de la tabla.
        /// </param>
        public override void SetProperty(DataRow r)
        {
            try
            {
                // With no row given, the first row is used.
                if (r == null)
                    r = Rows[0];
                
                NUMERO_ = FuncionesComunes.NNInt16(r[a.ai.뀀()]);
                NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
                UNINEG_ = FuncionesComunes.NNInt16(r[a.ai.뀈()]);
            }
            catch (Exception ex)
            {}
        }
        #endregion // Fin Metodos

        #region Constructor
        /// <summary>
        /// Constructor de la Tabla RUBROS_ART, se tiene que pasar como parametro un objeto de tipo {Entorno}. Para que el objeto se inicialize y cree.
        /// </summary>
        /// <param name="ENr">Objeto de tipo Entorno. Para que obtenga su definicion y lo enlace con las clases de acceso a datos y genera el objeto en memoria..</param>
        public RUBROS_ART(Entorno ENr) : base (ENr) 
        {
            // Columns and key are created once, here.
            Nueva();
        }

        /// <summary>
        /// Funcion interna con la estructura de la tabla al iniciar el sistema, inclusive define las llaves primarias.
        /// </summary>
        private void Nueva()
        {
            TableName = a.ai.끛뀤();

            DataColumn dc;
            dc = Columns.Add(a.ai.뀀(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.뀧끗();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.뀻뀙(),  System.Type.GetType(a.ai.뀟끦()));
            dc.Caption = a.ai.뀧끨();
            dc.MaxLength = 40;
            NOMBRE_ = a.ai.끣();

            // UNINEG_ accepts DBNull at the column level, but SetTable always writes the property
            // value.
            dc = Columns.Add(a.ai.뀈(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.뀣끇();

            DataColumn[] dcp = new DataColumn[1];
            dcp[0] = Columns[a.ai.뀀()];
            PrimaryKey = dcp;
            // The extended property marks the UNINEG_ column. It is added after the key, once per
            // instance.
            Columns[a.ai.뀈()].ExtendedProperties.Add(a.ai.뀣뀱(), a.ai.뀀());
        }
        #endregion // Fin Metodos
    }
    #endregion // Fin Class

    #region |[ T A B L A : R U T A S ]|

    /// <summary>
    /// Clase que define la estructura de la tabla RUTAS, y permite la carga y lectura de propiedades de los valores
    /// de la tabla.
    /// <para>K: NUMERO_</para>
    /// </summary>
    public class RUTAS: Tabla
    {
        #region Propiedades
        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NUMERO_
        /// </summary>
        public System.Int32 NUMERO_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NOMBRE_
        /// </summary>
        public System.String NOMBRE_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: DESCRI_
        /// </summary>
        public System.String DESCRI_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: DESACT_
        /// </summary>
        public System.Boolean DESACT_ { get; set; }

        #endregion // Fin Propiedades

        #region Metodos
        /// <summary>
        /// Este metodo permite cargar la estructura Columnas-Filas con los datos antes de ser procesado en la base de datos.
        /// NOTA: Este metodo se usa en caso de querer procesar una tabla (Actualizar, Insertar, o Eliminar) pero cargando
        /// los campos por codigo, es decir: Tabla.NOMBRECAMPO_ = Dato;
        /// </summary>
        public override void SetTable()
        {
            // Afterwards the table holds a single row, built from the current properties.
            Rows.Clear();
            DataRow NewRow = this.NewRow();
            NewRow[a.ai.뀀()] = this.NUMERO_;
            // Route names are limited to 100 characters and descriptions to 1024, both matching
            // Nueva. For example, a 1500-character description is stored as its first 1024
            // characters.
            NewRow[a.ai.뀻뀙()] = FuncionesComunes.Left(this.NOMBRE_, 100);
            NewRow[a.ai.뀨끦()] = FuncionesComunes.Left(this.DESCRI_, 1024);
            // DESACT_ is a Boolean, so an unset property writes false.
            NewRow[a.ai.꿸끯()] = this.DESACT_;

            Rows.Add(NewRow);
        }

        /// <summary>
        /// Este metodo carga los datos de una fila dada a las propiedades del objeto. NOTA: Si no se envia una fila (Valor Nullo), carga los datos de la primer fila de la tabla.
        /// </summary>
        /// <param name="r">
        /// Parametro DataRow con la fila que contiene los datos, por defecto si el parametro es null,
        /// carga los valores de la primer fila de la tabla.
        /// </param>
        public override void SetProperty(DataRow r)
        {
            try
            {
                // Falls back to the first row when no row is given.
                if (r == null)
                    r = Rows[0];
                
                NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
                NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
                DESCRI_ = FuncionesComunes.NNString(r[a.ai.뀨끦()]);
                // NNBoolean must yield a bool from the column value. The column is declared as its
                // own type in Nueva, distinct from the numeric ones.
                DESACT_ = FuncionesComunes.NNBoolean(r[a.ai.꿸끯()]);
            }
            catch (Exception ex)
            {}
        }
        #endregion // Fin Metodos

        #region Constructor
        /// <summary>
        /// Constructor de la Tabla RUTAS, se tiene que pasar como parametro un objeto de tipo {Entorno}. Para que el objeto se inicialize y cree.
        /// </summary>
        /// <param name="ENr">Objeto de tipo Entorno. Para que obtenga su definicion y lo enlace con las clases de acceso a datos y genera el objeto en memoria..</param>
        public RUTAS(Entorno ENr) : base (ENr) 
        {
            // The structure is created once, in Nueva.
            Nueva();
        }

        /// <summary>
        /// Funcion interna con la estructura de la tabla al iniciar el sistema, inclusive define las llaves primarias.
        /// </summary>
        private void Nueva()
        {
            TableName = a.ai.끛끄();

            DataColumn dc;
            dc = Columns.Add(a.ai.뀀(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.뀧끗();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.뀻뀙(),  System.Type.GetType(a.ai.뀟끦()));
            dc.Caption = a.ai.뀧끨();
            // This must equal the 100 used by Left in SetTable.
            dc.MaxLength = 100;
            NOMBRE_ = a.ai.끣();

            dc = Columns.Add(a.ai.뀨끦(),  System.Type.GetType(a.ai.뀟끦()));
            dc.Caption = a.ai.뀨뀣();
            // This must equal the 1024 used by Left in SetTable.
            dc.MaxLength = 1024;
            DESCRI_ = a.ai.끣();

            dc = Columns.Add(a.ai.꿸끯(),  System.Type.GetType(a.ai.뀌꿾()));
            dc.Caption = a.ai.끛끞();

            // Only NUMERO_ forms the key. Name and description may repeat.
            DataColumn[] dcp = new DataColumn[1];
            dcp[0] = Columns[a.ai.뀀()];
            PrimaryKey = dcp;
        }
        #endregion // Fin Metodos
    }
    #endregion // Fin Class

    #region |[ T A B L A : R U T A S _ D E T ]|

    /// <summary>
    /// Clase que define la estructura de la tabla RUTAS_DET, y permite la carga y lectura de propiedades de los valores
    /// de la tabla.
    /// <para>K: NUMRUT_, ORDEN_</para>
    /// </summary>
    public class RUTAS_DET: Tabla
    {
        #region Propiedades
        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NUMRUT_
        /// </summary>
        public System.Int32 NUMRUT_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: ORDEN_
        /// </summary>
        public System.Int32 ORDEN_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: LOCALI_
        /// </summary>
        public System.Int32 LOCALI_ { get; set; }

        #endregion // Fin Propiedades

        #region Metodos
        /// <summary>
        /// Este metodo permite cargar la estructura Columnas-Filas con los datos antes de ser procesado en la base de datos.
        /// NOTA: Este metodo se usa en caso de querer procesar una tabla (Actualizar, Insertar, o Eliminar) pero cargando
        /// los campos por codigo, es decir: Tabla.NOMBRECAMPO_ = Dato;
        /// </summary>
        public override void SetTable()
        {
            // The single-row rule applies: one route stop per SetTable call.
            Rows.Clear();
            DataRow NewRow = this.NewRow();
            // Both key parts come from value-type properties, so neither can be DBNull.
            NewRow[a.ai.끅뀉()] = this.NUMRUT_;
            NewRow[a.ai.뀻끙()] = this.ORDEN_;
            NewRow[a.ai.끌뀪()] = this.LOCALI_;

            Rows.Add(NewRow);
        }

        /// <summary>
        /// Este metodo carga los datos de una fila dada a las propiedades del objeto. NOTA: Si no se envia una fila (Valor Nullo), carga los datos de la primer fila de la tabla.
        /// </summary>
        /// <param name="r">
        /// Parametro DataRow con la fila que contiene los datos, por defecto si el parametro es null,
        /// carga los valores de la primer fila de la tabla.
        /// </param>
        public override void SetProperty(DataRow r)
        {
            try
            {
                // Falls back to the first row when no row is given.
                if (r == null)
                    r = Rows[0];
                
                NUMRUT_ = FuncionesComunes.NNInt32(r[a.ai.끅뀉()]);
                ORDEN_ = FuncionesComunes.NNInt32(r[a.ai.뀻끙()]);
                LOCALI_ = FuncionesComunes.NNInt32(r[a.ai.끌뀪()]);
            }
            catch (Exception ex)
            {}
        }
        #endregion // Fin Metodos

        #region Constructor
        /// <summary>
        /// Constructor de la Tabla RUTAS_DET, se tiene que pasar como parametro un objeto de tipo {Entorno}. Para que el objeto se inicialize y cree.
        /// </summary>
        /// <param name="ENr">Objeto de tipo Entorno. Para que obtenga su definicion y lo enlace con las clases de acceso a datos y genera el objeto en memoria..</param>
        public RUTAS_DET(Entorno ENr) : base (ENr) 
        {
            // Builds the composite-key structure once.
            Nueva();
        }

        /// <summary>
        /// Funcion interna con la estructura de la tabla al iniciar el sistema, inclusive define las llaves primarias.
        /// </summary>
        private void Nueva()
        {
            TableName = a.ai.끛끌();

            DataColumn dc;
            dc = Columns.Add(a.ai.끅뀉(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.끠꿹();
            // Both columns of the composite key reject DBNull.
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.뀻끙(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.뀌뀉();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.끌뀪(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.뀾뀈();

            // The key is the pair (NUMRUT_, ORDEN_). The same order number may appear in different
            // routes, but not twice within one route. For example, (5, 1) and (6, 1) can coexist,
            // while a second (5, 1) is refused on Rows.Add.
            DataColumn[] dcp = new DataColumn[2];
            dcp[0] = Columns[a.ai.끅뀉()];
            dcp[1] = Columns[a.ai.뀻끙()];
            PrimaryKey = dcp;
            // These entries go on LOCALI_ and NUMRUT_, after the key is set. Both use Add, so they
            // must not be added again.
            Columns[a.ai.끌뀪()].ExtendedProperties.Add(a.ai.끌뀱(), a.ai.뀀());
            Columns[a.ai.끅뀉()].ExtendedProperties.Add(a.ai.끠뀻(), a.ai.뀀());

        }
        #endregion // Fin Metodos
    }
    #endregion // Fin Class

    #region |[ T A B L A : S A L I D A E X P O R T A C I O N E S ]|

    /// <summary>
    /// Clase que define la estructura de la tabla SALIDAEXPORTACIONES, y permite la carga y lectura de propiedades de los valores
    /// de la tabla.
    /// <para>K: NUMERO_</para>
    /// </summary>
    public class SALIDAEXPORTACIONES: Tabla
    {
        #region Propiedades
        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NUMERO_
        /// </summary>
        public System.Int32 NUMERO_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NUMDET_
        /// </summary>
        public System.Int32 NUMDET_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: CAMPO_
        /// </summary>
        public System.String CAMPO_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: ORDEN_
        /// </summary>
        public System.Int32 ORDEN_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NOMBRE_
        /// </summary>
        public System.String NOMBRE_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: TIPO_
        /// </summary>
        public System.String TIPO_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: DESDE_
        /// </summary>
        public System.Int32 DESDE_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: HASTA_
        /// </summary>
        public System.Int32 HASTA_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: FORMAT_
        /// </summary>
        public System.String FORMAT_ { get; set; }

        #endregion // Fin Propiedades

        #region Metodos
        /// <summary>
        /// Este metodo permite cargar la estructura Columnas-Filas con los datos antes de ser procesado en la base de datos.
        /// NOTA: Este metodo se usa en caso de querer procesar una tabla (Actualizar, Insertar, o Eliminar) pero cargando
        /// los campos por codigo, es decir: Tabla.NOMBRECAMPO_ = Dato;
        /// </summary>
        public override void SetTable()
        {
            // The single-row rule applies: the previous contents are cleared.
            Rows.Clear();
            DataRow NewRow = this.NewRow();
            NewRow[a.ai.뀀()] = this.NUMERO_;
            NewRow[a.ai.뀻뀞()] = this.NUMDET_;
            // All four text fields are cut to 50 characters, matching their MaxLength in Nueva.
            // For example, a 60-character field name keeps its first 50 characters.
            NewRow[a.ai.뀻끧()] = FuncionesComunes.Left(this.CAMPO_, 50);
            NewRow[a.ai.뀻끙()] = this.ORDEN_;
            NewRow[a.ai.뀻뀙()] = FuncionesComunes.Left(this.NOMBRE_, 50);
            NewRow[a.ai.뀻끔()] = FuncionesComunes.Left(this.TIPO_, 50);
            // DESDE_ and HASTA_ are copied as plain Int32 values. Nothing here checks that DESDE_
            // is not greater than HASTA_.
            NewRow[a.ai.끮꿹()] = this.DESDE_;
            NewRow[a.ai.끮뀻()] = this.HASTA_;
            NewRow[a.ai.끮끮()] = FuncionesComunes.Left(this.FORMAT_, 50);

            Rows.Add(NewRow);
        }

        /// <summary>
        /// Este metodo carga los datos de una fila dada a las propiedades del objeto. NOTA: Si no se envia una fila (Valor Nullo), carga los datos de la primer fila de la tabla.
        /// </summary>
        /// <param name="r">
        /// Parametro DataRow con la fila que contiene los datos, por defecto si el parametro es null,
        /// carga los valores de la primer fila de la tabla.
        /// </param>
        public override void SetProperty(DataRow r)
        {
            try
            {
                // Falls back to the first row when no row is given.
                if (r == null)
                    r = Rows[0];
                
                NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
                NUMDET_ = FuncionesComunes.NNInt32(r[a.ai.뀻뀞()]);
                CAMPO_ = FuncionesComunes.NNString(r[a.ai.뀻끧()]);
                ORDEN_ = FuncionesComunes.NNInt32(r[a.ai.뀻끙()]);
                NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
                TIPO_ = FuncionesComunes.NNString(r[a.ai.뀻끔()]);
                DESDE_ = FuncionesComunes.NNInt32(r[a.ai.끮꿹()]);
                HASTA_ = FuncionesComunes.NNInt32(r[a.ai.끮뀻()]);
                FORMAT_ = FuncionesComunes.NNString(r[a.ai.끮끮()]);
            }
            catch (Exception ex)
            {}
        }
        #endregion // Fin Metodos

        #region Constructor
        /// <summary>
        /// Constructor de la Tabla SALIDAEXPORTACIONES, se tiene que pasar como parametro un objeto de tipo {Entorno}. Para que el objeto se inicialize y cree.
        /// </summary>
        /// <param name="ENr">Objeto de tipo Entorno. Para que obtenga su definicion y lo enlace con las clases de acceso a datos y genera el objeto en memoria..</param>
        public SALIDAEXPORTACIONES(Entorno ENr) : base (ENr) 
        {
            // Builds the columns and key once.
            Nueva();
        }

        /// <summary>
        /// Funcion interna con la estructura de la tabla al iniciar el sistema, inclusive define las llaves primarias.
        /// </summary>
        private void Nueva()
        {
            TableName = a.ai.끛꿸();

            DataColumn dc;
            dc = Columns.Add(a.ai.뀀(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.뀧끗();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.뀻뀞(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.꿸뀗();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.뀻끧(),  System.Type.GetType(a.ai.뀟끦()));
            dc.Caption = a.ai.끆뀊();
            dc.MaxLength = 50;
            CAMPO_ = a.ai.끣();
            // CAMPO_, NOMBRE_ and TIPO_ reject DBNull. Left receives the initial values assigned
            // here when the caller leaves them unset.
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.뀻끙(),  System.Type.GetType(a.ai.끮끥()));
            // ORDEN_ accepts DBNull here, unlike in RUTAS_DET, because it is not part of this
            // table's key.
            dc.Caption = a.ai.뀌뀉();

            dc = Columns.Add(a.ai.뀻뀙(),  System.Type.GetType(a.ai.뀟끦()));
            dc.Caption = a.ai.뀧끨();
            dc.MaxLength = 50;
            NOMBRE_ = a.ai.끣();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.뀻끔(),  System.Type.GetType(a.ai.뀟끦()));
            dc.Caption = a.ai.뀾뀕();
            dc.MaxLength = 50;
            TIPO_ = a.ai.끣();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.끮꿹(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.뀨뀴();

            dc = Columns.Add(a.ai.끮뀻(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.뀨꿶();

            dc = Columns.Add(a.ai.끮끮(),  System.Type.GetType(a.ai.뀟끦()));
            dc.Caption = a.ai.끆끲();
            dc.MaxLength = 50;
            FORMAT_ = a.ai.끣();

            // The key is NUMERO_ alone, even though NUMDET_ also rejects DBNull. Two rows with the
            // same NUMERO_ and different NUMDET_ still collide.
            DataColumn[] dcp = new DataColumn[1];
            dcp[0] = Columns[a.ai.뀀()];
            PrimaryKey = dcp;
            // The NUMDET_ column carries this extended property, added once after the key.
            Columns[a.ai.뀻뀞()].ExtendedProperties.Add(a.ai.끛뀲(), a.ai.뀀());
        }
        #endregion // Fin Metodos
    }
    #endregion // Fin Class

    #region |[ T A B L A : S E C T O R E S ]|

    /// <summary>
    /// Clase que define la estructura de la tabla SECTORES, y permite la carga y lectura de propiedades de los valores
    /// de la tabla.
    /// <para>K: NUMERO_</para>
    /// </summary>
    public class SECTORES: Tabla
    {
        #region Propiedades
        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NUMERO_
        /// </summary>
        public System.Int16 NUMERO_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NOMBRE_
        /// </summary>
        public System.String NOMBRE_ { get; set; }

        #endregion // Fin Propiedades

        #region Metodos
        /// <summary>
        /// Este metodo permite cargar la estructura Columnas-Filas con los datos antes de ser procesado en la base de datos.
        /// NOTA: Este metodo se usa en caso de querer procesar una tabla (Actualizar, Insertar, o Eliminar) pero cargando
        /// los campos por codigo, es decir: Tabla.NOMBRECAMPO_ = Dato;
        /// </summary>
        public override void SetTable()
        {
            // The single-row rule applies: one row per SetTable call.
            Rows.Clear();
            DataRow NewRow = this.NewRow();
            NewRow[a.ai.뀀()] = this.NUMERO_;
            // 40 matches the MaxLength of the name column.
            NewRow[a.ai.뀻뀙()] = FuncionesComunes.Left(this.NOMBRE_, 40);

            Rows.Add(NewRow);
        }

        /// <summary>
        /// Este metodo carga los datos de una fila dada a las propiedades del objeto. NOTA: Si no se envia una fila (Valor Nullo), carga los datos de la primer fila de la tabla.
        /// </summary>
        /// <param name="r">
        /// Parametro DataRow con la fila que contiene los datos, por defecto si el parametro es null,
        /// carga los valores de la primer fila de la tabla.
        /// </param>
        public override void SetProperty(DataRow r)
        {
            try
            {
                // Falls back to the first row when no row is given.
                if (r == null)
                    r = Rows[0];
                
                NUMERO_ = FuncionesComunes.NNInt16(r[a.ai.뀀()]);
                NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
            }
            catch (Exception ex)
            {}
        }
        #endregion // Fin Metodos

        #region Constructor
        /// <summary>
        /// Constructor de la Tabla SECTORES, se tiene que pasar como parametro un objeto de tipo {Entorno}. Para que el objeto se inicialize y cree.
        /// </summary>
        /// <param name="ENr">Objeto de tipo Entorno. Para que obtenga su definicion y lo enlace con las clases de acceso a datos y genera el objeto en memoria..</param>
        public SECTORES(Entorno ENr) : base (ENr) 
        {
            // Builds the columns and key once.
            Nueva();
        }

        /// <summary>
        /// Funcion interna con la estructura de la tabla al iniciar el sistema, inclusive define las llaves primarias.
        /// </summary>
        private void Nueva()
        {
            TableName = a.ai.끛뀒();

            DataColumn dc;
            dc = Columns.Add(a.ai.뀀(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.뀧끗();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.뀻뀙(),  System.Type.GetType(a.ai.뀟끦()));
            dc.Caption = a.ai.뀧끨();
            dc.MaxLength = 40;
            NOMBRE_ = a.ai.끣();
            // The name column rejects DBNull. The initial value set just above means SetTable
            // always has one to write.
            dc.AllowDBNull = false;

            DataColumn[] dcp = new DataColumn[1];
            dcp[0] = Columns[a.ai.뀀()];
            PrimaryKey = dcp;
        }
        #endregion // Fin Metodos
    }
    #endregion // Fin Class

    #region |[ T A B L A : S E G U I M I E N T O O R ]|

    /// <summary>
    /// Clase que define la estructura de la tabla SEGUIMIENTOOR, y permite la carga y lectura de propiedades de los valores
    /// de la tabla.
    /// <para>K: NUMERO_</para>
    /// </summary>
    public class SEGUIMIENTOOR: Tabla
    {
        #region Propiedades
        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: NUMERO_
        /// </summary>
        public System.Int32 NUMERO_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: ORDREP_
        /// </summary>
        public System.Int32 ORDREP_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: FECHA_
        /// </summary>
        public System.DateTime FECHA_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: HORA_
        /// </summary>
        public System.TimeSpan HORA_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: USUARI_
        /// </summary>
        public System.Int16 USUARI_ { get; set; }

        /// <summary>
        /// Propiedad que mapea y retorna el valor del campo: DESCRI_
        /// </summary>
        public System.String DESCRI_ { get; set; }

        #endregion // Fin Propiedades

        #region Metodos
        /// <summary>
        /// Este metodo permite cargar la estructura Columnas-Filas con los datos antes de ser procesado en la base de datos.
        /// NOTA: Este metodo se usa en caso de querer procesar una tabla (Actualizar, Insertar, o Eliminar) pero cargando
        /// los campos por codigo, es decir: Tabla.NOMBRECAMPO_ = Dato;
        /// </summary>
        public override void SetTable()
        {
            // Afterwards the table holds exactly one follow-up entry, built from the properties.
            Rows.Clear();
            DataRow NewRow = this.NewRow();
            NewRow[a.ai.뀀()] = this.NUMERO_;
            NewRow[a.ai.꿸뀍()] = this.ORDREP_;
            NewRow[a.ai.뀌끦()] = this.FECHA_;
            // HORA_ is a TimeSpan stored apart from FECHA_. Both are value types, so both are
            // always written, satisfying AllowDBNull = false.
            NewRow[a.ai.뀌뀄()] = this.HORA_;
            NewRow[a.ai.끮끢()] = this.USUARI_;
            // The description is cut to 250 characters to match its MaxLength. For example, a
            // 300-character note keeps its first 250 characters.
            NewRow[a.ai.뀨끦()] = FuncionesComunes.Left(this.DESCRI_, 250);

            Rows.Add(NewRow);
        }

        /// <summary>
        /// Este metodo carga los datos de una fila dada a las propiedades del objeto. NOTA: Si no se envia una fila (Valor Nullo), carga los datos de la primer fila de la tabla.
        /// </summary>
        /// <param name="r">
        /// Parametro DataRow con la fila que contiene los datos, por defecto si el parametro es null,
        /// carga los valores de la primer fila de la tabla.
        /// </param>
        public override void SetProperty(DataRow r)
        {
            try
            {
                // Falls back to the first row when no row is given.
                if (r == null)
                    r = Rows[0];

                NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
                ORDREP_ = FuncionesComunes.NNInt32(r[a.ai.꿸뀍()]);
                FECHA_ = FuncionesComunes.NNDateTime(r[a.ai.뀌끦()]);
                // NNTimeSpan reads the time column into the TimeSpan property. It must stay in
                // step with the TimeSpan type declared in Nueva.
                HORA_ = FuncionesComunes.NNTimeSpan(r[a.ai.뀌뀄()]);
                USUARI_ = FuncionesComunes.NNInt16(r[a.ai.끮끢()]);
                DESCRI_ = FuncionesComunes.NNString(r[a.ai.뀨끦()]);
            }
            catch (Exception ex)
            {}
        }
        #endregion // Fin Metodos

        #region Constructor
        /// <summary>
        /// Constructor de la Tabla SEGUIMIENTOOR, se tiene que pasar como parametro un objeto de tipo {Entorno}. Para que el objeto se inicialize y cree.
        /// </summary>
        /// <param name="ENr">Objeto de tipo Entorno. Para que obtenga su definicion y lo enlace con las clases de acceso a datos y genera el objeto en memoria..</param>
        public SEGUIMIENTOOR(Entorno ENr) : base (ENr) 
        {
            // Builds the columns and key once.
            Nueva();
        }

        /// <summary>
        /// Funcion interna con la estructura de la tabla al iniciar el sistema, inclusive define las llaves primarias.
        /// </summary>
        private void Nueva()
        {
            // Every column of this table rejects DBNull. SetTable meets this because each property
            // is a value type or receives an initial value here.
            TableName = a.ai.끛꿼();
            DataColumn dc;
            dc = Columns.Add(a.ai.뀀(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.뀧끗();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.꿸뀍(),  System.Type.GetType(a.ai.끮끥()));
            dc.Caption = a.ai.꿸꿻();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.뀌끦(),  System.Type.GetType(a.ai.뀾끴()));
            dc.Caption = a.ai.뀌뀡();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.뀌뀄(),  System.Type.GetType(a.ai.뀂끤()));
            dc.Caption = a.ai.뀌뀮();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.끮끢(),  System.Type.GetType(a.ai.뀧끕()));
            dc.Caption = a.ai.뀌뀁();
            dc.AllowDBNull = false;

            dc = Columns.Add(a.ai.뀨끦(),  System.Type.GetType(a.ai.뀟끦()));
            dc.Caption = a.ai.뀨뀣();
            dc.MaxLength = 250;
            // The initial value keeps DESCRI_ non-null for the non-nullable column when the caller
            // leaves it unset.
            DESCRI_ = a.ai.끣();
            dc.AllowDBNull = false;

            DataColumn[] dcp = new DataColumn[1];
            dcp[0] = Columns[a.ai.뀀()];
            PrimaryKey = dcp;
            // ORDREP_ carries this extended property. It is added once, after the key.
            Columns[a.ai.꿸뀍()].ExtendedProperties.Add(a.ai.꿸끳(), a.ai.뀀());
        }
        #endregion // Fin Metodos
    }
    #endregion // Fin Class
}
