/*
 * Five record classes derive from SylaVel.Tabla, and each keeps one record in two forms: typed
 * public properties and one row of the inherited table. The constructor builds the schema and
 * seeds the string properties. That schema covers the table name, the typed columns, captions,
 * null rules, string lengths, a one-column primary key and extended properties on some columns.
 * SetTable copies the properties into one fresh row and drops any rows already held, while
 * SetProperty copies a given row, or the first held row, back into the properties through
 * FuncionesComunes helpers. Each column's name comes from an a.ai accessor, and a property stays
 * paired with its column only while Nueva, SetTable and SetProperty use the same accessor for it.
 */
using System;
using System.Data;
using Comunes;

/// <summary>
/// Holds one record keyed by NUMERO_; the FAENA_ and SEMANA_ columns carry extended properties
/// whose value is the accessor that also names the primary-key column.
/// </summary>
public class FAE_PLAN_FAENA: SylaVel.Tabla
    {
        public int NUMERO_ { get;set; }
        public int SEMANA_{ get;set; }
        /// <summary>
        /// DIAFAE_ is a short, and Nueva gives its column the same type name as the other short
        /// properties, not the one used for the int properties.
        /// </summary>
        public short DIAFAE_{ get;set; }
        public DateTime FECFAE_{ get;set; }
        public DateTime FECJAU_{ get;set; }
        public int MEDPED_{ get;set; }
        public int ANICOM_{ get;set; }
        public int MEDRES_{ get;set; }
        public int REMPRO_{ get;set; }
        public int FAENA_{ get;set; }
        public string OBSERV_{ get;set; }
        
        /// <summary>
        /// Rows are cleared first, so after a successful call the table holds exactly this one row,
        /// and any row loaded earlier is gone. Each value is written under the same accessor Nueva
        /// used as the column name, and a name that matched no column would make the row indexer
        /// throw.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[a.ai.뀀()] = NUMERO_;
            r[a.ai.끅뀻()] = SEMANA_;
            r[a.ai.뀪뀨()] = DIAFAE_;
            r[a.ai.끅뀧()] = FECFAE_;
            r[a.ai.끅뀾()] = FECJAU_;
            r[a.ai.끅뀨()] = MEDPED_;
            r[a.ai.끅끥()] = ANICOM_;
            r[a.ai.끅뀭()] = MEDRES_;
            r[a.ai.끅뀂()] = REMPRO_;
            r[a.ai.꿼뀳()] = FAENA_;
            // The length passed to Left is int.MaxValue, the same value Nueva sets as this
            // column's MaxLength.
            r[a.ai.끮뀬()] = FuncionesComunes.Left(OBSERV_, int.MaxValue);
            // Because Clear ran first, this row's NUMERO_ cannot clash with an earlier row under
            // the primary key set in Nueva.
            Rows.Add(r);
        }
        
        /// <summary>
        /// With r null, the first held row is read instead. If the table is empty, Rows[0] throws
        /// before any property is touched and the catch returns silently, so every property keeps
        /// its old value. An exception from a later conversion leaves the properties before it
        /// updated and the rest unchanged.
        /// </summary>
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                    r = Rows[0];
                // Each value goes through a FuncionesComunes helper whose name matches the
                // property's type, not through a direct cast.
                NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
                SEMANA_ = FuncionesComunes.NNInt32(r[a.ai.끅뀻()]);
                DIAFAE_ = FuncionesComunes.NNInt16(r[a.ai.뀪뀨()]);
                FECFAE_ = FuncionesComunes.NNDateTime(r[a.ai.끅뀧()]);
                FECJAU_ = FuncionesComunes.NNDateTime(r[a.ai.끅뀾()]);
                MEDPED_ = FuncionesComunes.NNInt32(r[a.ai.끅뀨()]);
                ANICOM_ = FuncionesComunes.NNInt32(r[a.ai.끅끥()]);
                MEDRES_ = FuncionesComunes.NNInt32(r[a.ai.끅뀭()]);
                REMPRO_ = FuncionesComunes.NNInt32(r[a.ai.끅뀂()]);
                FAENA_ = FuncionesComunes.NNInt32(r[a.ai.꿼뀳()]);
                OBSERV_ = FuncionesComunes.NNString(r[a.ai.끮뀬()]);
            }
            catch (Exception)
            {
                return;
            }
        }

        /// <summary>
        /// The schema is built only here, once per instance, right after the base constructor takes
        /// ENr. Running Nueva a second time on the same instance would fail, because Columns.Add
        /// throws on a repeated column name and ExtendedProperties.Add throws on a repeated key.
        /// </summary>
        public FAE_PLAN_FAENA(SylaVel.Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = a.ai.끅뀌();
            // The primary-key column refuses nulls; the type accessor a.ai.끮끥() is the one used
            // for every column paired with an int property.
            DataColumn x = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.뀧끗();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.끅뀻(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.끅뀟();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.뀪뀨(), Type.GetType(a.ai.뀧끕()));
            x.Caption = a.ai.뀪뀌();
            x.AllowDBNull = false;
            // FECFAE_ and FECJAU_ set no AllowDBNull, so their columns accept nulls by default,
            // unlike the columns above them.
            x = Columns.Add(a.ai.끅뀧(), Type.GetType(a.ai.뀾끴()));
            x.Caption = a.ai.끅끣();
            x = Columns.Add(a.ai.끅뀾(), Type.GetType(a.ai.뀾끴()));
            x.Caption = a.ai.끅뀣();
            x = Columns.Add(a.ai.끅뀨(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.끅끆();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.끅끥(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.끅뀤();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.끅뀭(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.끅끄();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.끅뀂(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.끅끞();
            x.AllowDBNull = false;
            // The FAENA_ column also keeps the default and accepts nulls, although its property is
            // an int.
            x = Columns.Add(a.ai.꿼뀳(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.꿼뀬();
            x = Columns.Add(a.ai.끮뀬(), Type.GetType(a.ai.뀟끦()));
            x.Caption = a.ai.끣뀲();
            x.MaxLength = int.MaxValue;
            // OBSERV_ gets the seed from a.ai.끣(), the same seed every string property in these
            // classes receives, so it has a defined value before SetTable or SetProperty first
            // runs.
            OBSERV_ = a.ai.끣();

            // The key is the NUMERO_ column alone; the same accessor names the key column in all
            // five classes.
            DataColumn[] cPKp = new DataColumn[1];
            cPKp[0] = Columns[a.ai.뀀()];
            PrimaryKey = cPKp;
            // Each column has its own extended-property collection. The FAENA_ and SEMANA_ columns
            // each get one entry whose value is the primary-key accessor. FAE_RESUMEN repeats the
            // first pair on its FAENA_ column, and FAE_STOCK_SEM repeats the second on its SEMANA_
            // column.
            Columns[a.ai.꿼뀳()].ExtendedProperties.Add(a.ai.꿼끪(), a.ai.뀀());
            Columns[a.ai.끅뀻()].ExtendedProperties.Add(a.ai.끅꿿(), a.ai.뀀());
            
        }
    }


/// <summary>
/// Holds one record keyed by NUMERO_, whose only text, DATOS_, has a MaxLength of int.MaxValue;
/// every column except GENPOR_'s refuses nulls.
/// </summary>
public class FAE_RESUMEN: SylaVel.Tabla
    {
        public int NUMERO_ { get;set; }
        public int FAENA_{ get;set; }
        public DateTime GENEN_{ get;set; }
        public short GENPOR_{ get;set; }
        public string DATOS_{ get;set; }
        
        /// <summary>
        /// Works like FAE_PLAN_FAENA.SetTable: one row replaces all held rows. NUMERO_, FAENA_ and
        /// GENEN_ are value types, so they always supply values to their non-null columns.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[a.ai.뀀()] = NUMERO_;
            r[a.ai.꿼뀳()] = FAENA_;
            r[a.ai.끅끌()] = GENEN_;
            r[a.ai.끅꿸()] = GENPOR_;
            r[a.ai.끄끏()] = FuncionesComunes.Left(DATOS_, int.MaxValue);
            Rows.Add(r);
        }
        
        /// <summary>
        /// Uses the same fallback and silent catch as FAE_PLAN_FAENA: with r null and no rows,
        /// nothing changes.
        /// </summary>
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                    r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
                FAENA_ = FuncionesComunes.NNInt32(r[a.ai.꿼뀳()]);
                GENEN_ = FuncionesComunes.NNDateTime(r[a.ai.끅끌()]);
                GENPOR_ = FuncionesComunes.NNInt16(r[a.ai.끅꿸()]);
                DATOS_ = FuncionesComunes.NNString(r[a.ai.끄끏()]);
            }
            catch (Exception)
            {
                return;
            }
        }

        /// <summary>
        /// The schema is built once here, for the same reason given in FAE_PLAN_FAENA's
        /// constructor.
        /// </summary>
        public FAE_RESUMEN(SylaVel.Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = a.ai.끅뀲();
            DataColumn x = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.뀧끗();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.꿼뀳(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.꿼뀬();
            x.AllowDBNull = false;
            // GENEN_ maps to a DateTime column that refuses nulls, unlike the date columns of
            // FAE_PLAN_FAENA.
            x = Columns.Add(a.ai.끅끌(), Type.GetType(a.ai.뀾끴()));
            x.Caption = a.ai.끅뀒();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.끅꿸(), Type.GetType(a.ai.뀧끕()));
            x.Caption = a.ai.끅꿼();
            x = Columns.Add(a.ai.끄끏(), Type.GetType(a.ai.뀟끦()));
            x.Caption = a.ai.뀧뀛();
            x.MaxLength = int.MaxValue;
            DATOS_ = a.ai.끣();
            // x still refers to the DATOS_ column, so this null rule applies to it even though it
            // comes after the property seed.
            x.AllowDBNull = false;

            DataColumn[] cPKp = new DataColumn[1];
            cPKp[0] = Columns[a.ai.뀀()];
            PrimaryKey = cPKp;
            Columns[a.ai.꿼뀳()].ExtendedProperties.Add(a.ai.꿼끪(), a.ai.뀀());
            // GENPOR_ gets the key a.ai.뀌뀈() with the primary-key accessor as value, the same pair
            // FAE_SEMANAS, FAE_SIMUL and FAE_STOCK_SEM put on their USUCAR_ column.
            Columns[a.ai.끅꿸()].ExtendedProperties.Add(a.ai.뀌뀈(), a.ai.뀀());
            
        }
    }


/// <summary>
/// Holds one record keyed by NUMERO_ with ANIO_ and SEMANA_ stored as short. FAE_PLAN_FAENA and
/// FAE_STOCK_SEM use the same SEMANA_ column accessor for an int.
/// </summary>
public class FAE_SEMANAS: SylaVel.Tabla
    {
        public int NUMERO_ { get;set; }
        public short ANIO_{ get;set; }
        public short SEMANA_{ get;set; }
        public DateTime FECDES_{ get;set; }
        public DateTime FECHAS_{ get;set; }
        public string ESTADO_{ get;set; }
        public DateTime FECCIE_{ get;set; }
        public short USUCIE_{ get;set; }
        public string OBSERV_{ get;set; }
        public short USUCAR_{ get;set; }
        public DateTime FECCAR_{ get;set; }
        
        /// <summary>
        /// Works like the other SetTable methods: Clear, then one row built from the properties.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[a.ai.뀀()] = NUMERO_;
            r[a.ai.끅뀪()] = ANIO_;
            r[a.ai.끅뀻()] = SEMANA_;
            r[a.ai.뀭뀛()] = FECDES_;
            r[a.ai.뀭끇()] = FECHAS_;
            // ESTADO_ is passed with length 1, matching the MaxLength of 1 set on its column in
            // Nueva.
            r[a.ai.뀭뀑()] = FuncionesComunes.Left(ESTADO_,1);
            r[a.ai.끅끅()] = FECCIE_;
            r[a.ai.끅끠()] = USUCIE_;
            r[a.ai.끮뀬()] = FuncionesComunes.Left(OBSERV_, int.MaxValue);
            r[a.ai.끄뀸()] = USUCAR_;
            r[a.ai.끄끎()] = FECCAR_;
            Rows.Add(r);
        }
        
        /// <summary>
        /// With r null and an empty table, Rows[0] throws and the catch returns before any property
        /// changes.
        /// </summary>
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                    r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
                // ANIO_ and SEMANA_ are read with NNInt16, matching their short column type; the
                // other classes read the SEMANA_ column with NNInt32.
                ANIO_ = FuncionesComunes.NNInt16(r[a.ai.끅뀪()]);
                SEMANA_ = FuncionesComunes.NNInt16(r[a.ai.끅뀻()]);
                FECDES_ = FuncionesComunes.NNDateTime(r[a.ai.뀭뀛()]);
                FECHAS_ = FuncionesComunes.NNDateTime(r[a.ai.뀭끇()]);
                ESTADO_ = FuncionesComunes.NNString(r[a.ai.뀭뀑()]);
                FECCIE_ = FuncionesComunes.NNDateTime(r[a.ai.끅끅()]);
                USUCIE_ = FuncionesComunes.NNInt16(r[a.ai.끅끠()]);
                OBSERV_ = FuncionesComunes.NNString(r[a.ai.끮뀬()]);
                USUCAR_ = FuncionesComunes.NNInt16(r[a.ai.끄뀸()]);
                FECCAR_ = FuncionesComunes.NNDateTime(r[a.ai.끄끎()]);
            }
            catch (Exception)
            {
                return;
            }
        }

        /// <summary>
        /// The schema is built once per instance, as in the other classes.
        /// </summary>
        public FAE_SEMANAS(SylaVel.Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = a.ai.끅끯();
            DataColumn x = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.뀧끗();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.끅뀪(), Type.GetType(a.ai.뀧끕()));
            x.Caption = a.ai.끅뀆();
            x.AllowDBNull = false;
            // This SEMANA_ column takes the short type name a.ai.뀧끕(), while FAE_PLAN_FAENA and
            // FAE_STOCK_SEM declare a column under the same name with the int type name.
            x = Columns.Add(a.ai.끅뀻(), Type.GetType(a.ai.뀧끕()));
            x.Caption = a.ai.끅뀟();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.뀭뀛(), Type.GetType(a.ai.뀾끴()));
            x.Caption = a.ai.뀲꿾();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.뀭끇(), Type.GetType(a.ai.뀾끴()));
            x.Caption = a.ai.뀲뀜();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.뀭뀑(), Type.GetType(a.ai.뀟끦()));
            x.Caption = a.ai.끮뀹();
            x.MaxLength = 1;
            ESTADO_ = a.ai.끣();
            // x is still the ESTADO_ column, so it refuses nulls despite the seed line in between.
            x.AllowDBNull = false;
            // FECCIE_ and USUCIE_ set no AllowDBNull and accept nulls by default, while FECCAR_
            // below refuses them.
            x = Columns.Add(a.ai.끅끅(), Type.GetType(a.ai.뀾끴()));
            x.Caption = a.ai.끅끊();
            x = Columns.Add(a.ai.끅끠(), Type.GetType(a.ai.뀧끕()));
            x.Caption = a.ai.끅끛();
            x = Columns.Add(a.ai.끮뀬(), Type.GetType(a.ai.뀟끦()));
            x.Caption = a.ai.끣뀲();
            x.MaxLength = int.MaxValue;
            OBSERV_ = a.ai.끣();
            x = Columns.Add(a.ai.끄뀸(), Type.GetType(a.ai.뀧끕()));
            x.Caption = a.ai.끄뀇();
            x = Columns.Add(a.ai.끄끎(), Type.GetType(a.ai.뀾끴()));
            x.Caption = a.ai.끄뀊();
            x.AllowDBNull = false;

            DataColumn[] cPKp = new DataColumn[1];
            cPKp[0] = Columns[a.ai.뀀()];
            PrimaryKey = cPKp;
            // USUCAR_ and USUCIE_ get the same key and value; each column has its own collection,
            // so the repeated key does not clash.
            Columns[a.ai.끄뀸()].ExtendedProperties.Add(a.ai.뀌뀈(), a.ai.뀀());
            Columns[a.ai.끅끠()].ExtendedProperties.Add(a.ai.뀌뀈(), a.ai.뀀());
            
        }
    }


/// <summary>
/// Holds one record keyed by NUMERO_ with a name, a date, CABEZA_, four decimal figures, a
/// one-character MODCOM_ and two text fields, PARJSON_ and RESJSON_, with a MaxLength of
/// int.MaxValue.
/// </summary>
public class FAE_SIMUL: SylaVel.Tabla
    {
        public int NUMERO_ { get;set; }
        public string NOMBRE_{ get;set; }
        public DateTime FECHA_{ get;set; }
        public int CABEZA_{ get;set; }
        public decimal PESPRO_{ get;set; }
        public string MODCOM_{ get;set; }
        public string PARJSON_{ get;set; }
        public decimal MERC1_{ get;set; }
        public decimal MERCUA_{ get;set; }
        public decimal MERPRO_{ get;set; }
        public string RESJSON_{ get;set; }
        public short USUCAR_{ get;set; }
        public DateTime FECCAR_{ get;set; }
        
        /// <summary>
        /// Replaces all held rows with one row built from the properties, as in the other classes.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[a.ai.뀀()] = NUMERO_;
            // NOMBRE_ is passed with 60, the MaxLength Nueva sets on its column; MODCOM_ is passed
            // with 1, again matching its column.
            r[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_,60);
            r[a.ai.뀌끦()] = FECHA_;
            r[a.ai.뀪뀚()] = CABEZA_;
            r[a.ai.끅뀝()] = PESPRO_;
            r[a.ai.뀪끱()] = FuncionesComunes.Left(MODCOM_,1);
            r[a.ai.끅뀿()] = FuncionesComunes.Left(PARJSON_, int.MaxValue);
            r[a.ai.끅뀦()] = MERC1_;
            r[a.ai.끅뀯()] = MERCUA_;
            r[a.ai.끅끋()] = MERPRO_;
            r[a.ai.끅뀘()] = FuncionesComunes.Left(RESJSON_, int.MaxValue);
            r[a.ai.끄뀸()] = USUCAR_;
            r[a.ai.끄끎()] = FECCAR_;
            Rows.Add(r);
        }
        
        /// <summary>
        /// With r null and no rows, the catch returns and leaves every property as it was.
        /// </summary>
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                    r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
                NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
                FECHA_ = FuncionesComunes.NNDateTime(r[a.ai.뀌끦()]);
                CABEZA_ = FuncionesComunes.NNInt32(r[a.ai.뀪뀚()]);
                // The decimal properties are read with NNDecimal, and all their columns take
                // a.ai.뀻끬() as the type name.
                PESPRO_ = FuncionesComunes.NNDecimal(r[a.ai.끅뀝()]);
                MODCOM_ = FuncionesComunes.NNString(r[a.ai.뀪끱()]);
                PARJSON_ = FuncionesComunes.NNString(r[a.ai.끅뀿()]);
                MERC1_ = FuncionesComunes.NNDecimal(r[a.ai.끅뀦()]);
                MERCUA_ = FuncionesComunes.NNDecimal(r[a.ai.끅뀯()]);
                MERPRO_ = FuncionesComunes.NNDecimal(r[a.ai.끅끋()]);
                RESJSON_ = FuncionesComunes.NNString(r[a.ai.끅뀘()]);
                USUCAR_ = FuncionesComunes.NNInt16(r[a.ai.끄뀸()]);
                FECCAR_ = FuncionesComunes.NNDateTime(r[a.ai.끄끎()]);
            }
            catch (Exception)
            {
                return;
            }
        }

        /// <summary>
        /// The schema is built once per instance, as in the other classes.
        /// </summary>
        public FAE_SIMUL(SylaVel.Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = a.ai.끅끃();
            DataColumn x = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.뀧끗();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
            x.Caption = a.ai.뀧끨();
            x.MaxLength = 60;
            NOMBRE_ = a.ai.끣();
            // x is still the NOMBRE_ column here, so the name refuses nulls.
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.뀌끦(), Type.GetType(a.ai.뀾끴()));
            x.Caption = a.ai.뀌뀡();
            x.AllowDBNull = false;
            // CABEZA_, PESPRO_, MERC1_, MERCUA_ and MERPRO_ set no AllowDBNull, so their columns
            // accept nulls by default.
            x = Columns.Add(a.ai.뀪뀚(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.뀪뀵();
            x = Columns.Add(a.ai.끅뀝(), Type.GetType(a.ai.뀻끬()));
            x.Caption = a.ai.끅끐();
            x = Columns.Add(a.ai.뀪끱(), Type.GetType(a.ai.뀟끦()));
            x.Caption = a.ai.뀪꿶();
            x.MaxLength = 1;
            MODCOM_ = a.ai.끣();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.끅뀿(), Type.GetType(a.ai.뀟끦()));
            x.Caption = a.ai.끅뀥();
            x.MaxLength = int.MaxValue;
            PARJSON_ = a.ai.끣();
            x = Columns.Add(a.ai.끅뀦(), Type.GetType(a.ai.뀻끬()));
            x.Caption = a.ai.끅끉();
            x = Columns.Add(a.ai.끅뀯(), Type.GetType(a.ai.뀻끬()));
            x.Caption = a.ai.끅뀚();
            x = Columns.Add(a.ai.끅끋(), Type.GetType(a.ai.뀻끬()));
            x.Caption = a.ai.끅뀏();
            x = Columns.Add(a.ai.끅뀘(), Type.GetType(a.ai.뀟끦()));
            x.Caption = a.ai.끅끀();
            x.MaxLength = int.MaxValue;
            RESJSON_ = a.ai.끣();
            x = Columns.Add(a.ai.끄뀸(), Type.GetType(a.ai.뀧끕()));
            x.Caption = a.ai.끄뀇();
            x = Columns.Add(a.ai.끄끎(), Type.GetType(a.ai.뀾끴()));
            x.Caption = a.ai.끄뀊();
            x.AllowDBNull = false;

            DataColumn[] cPKp = new DataColumn[1];
            cPKp[0] = Columns[a.ai.뀀()];
            PrimaryKey = cPKp;
            // Only the USUCAR_ column gets an extended property in this class.
            Columns[a.ai.끄뀸()].ExtendedProperties.Add(a.ai.뀌뀈(), a.ai.뀀());
            
        }
    }


/// <summary>
/// Holds one record keyed by NUMERO_ with an int SEMANA_, ARTICU_, two one-character codes, ORDCAS_
/// and five int figures from STKREM_ through SALDO_.
/// </summary>
public class FAE_STOCK_SEM: SylaVel.Tabla
    {
        public int NUMERO_ { get;set; }
        public int SEMANA_{ get;set; }
        public string ARTICU_{ get;set; }
        public string CATCOL_{ get;set; }
        public short ORDCAS_{ get;set; }
        public string DEPCAS_{ get;set; }
        public int STKREM_{ get;set; }
        public int MEDPRO_{ get;set; }
        public int TOTDIS_{ get;set; }
        public int PEDIDO_{ get;set; }
        public int SALDO_{ get;set; }
        public short USUCAR_{ get;set; }
        public DateTime FECCAR_{ get;set; }
        
        /// <summary>
        /// Replaces all held rows with one row, as in the other SetTable methods.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[a.ai.뀀()] = NUMERO_;
            r[a.ai.끅뀻()] = SEMANA_;
            // The lengths 20, 1 and 1 for ARTICU_, CATCOL_ and DEPCAS_ match the MaxLength of
            // their columns in Nueva.
            r[a.ai.뀣뀕()] = FuncionesComunes.Left(ARTICU_,20);
            r[a.ai.끅꿽()] = FuncionesComunes.Left(CATCOL_,1);
            r[a.ai.끅끱()] = ORDCAS_;
            r[a.ai.끅끖()] = FuncionesComunes.Left(DEPCAS_,1);
            r[a.ai.끅뀩()] = STKREM_;
            r[a.ai.끅끍()] = MEDPRO_;
            r[a.ai.끅끫()] = TOTDIS_;
            r[a.ai.끅뀵()] = PEDIDO_;
            r[a.ai.끅뀴()] = SALDO_;
            r[a.ai.끄뀸()] = USUCAR_;
            r[a.ai.끄끎()] = FECCAR_;
            Rows.Add(r);
        }
        
        /// <summary>
        /// With r null and no rows, Rows[0] throws and the catch returns before any property
        /// changes.
        /// </summary>
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null)
                    r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
                SEMANA_ = FuncionesComunes.NNInt32(r[a.ai.끅뀻()]);
                ARTICU_ = FuncionesComunes.NNString(r[a.ai.뀣뀕()]);
                CATCOL_ = FuncionesComunes.NNString(r[a.ai.끅꿽()]);
                // ORDCAS_ is a short, read with NNInt16 to match its short column type.
                ORDCAS_ = FuncionesComunes.NNInt16(r[a.ai.끅끱()]);
                DEPCAS_ = FuncionesComunes.NNString(r[a.ai.끅끖()]);
                STKREM_ = FuncionesComunes.NNInt32(r[a.ai.끅뀩()]);
                MEDPRO_ = FuncionesComunes.NNInt32(r[a.ai.끅끍()]);
                TOTDIS_ = FuncionesComunes.NNInt32(r[a.ai.끅끫()]);
                PEDIDO_ = FuncionesComunes.NNInt32(r[a.ai.끅뀵()]);
                SALDO_ = FuncionesComunes.NNInt32(r[a.ai.끅뀴()]);
                USUCAR_ = FuncionesComunes.NNInt16(r[a.ai.끄뀸()]);
                FECCAR_ = FuncionesComunes.NNDateTime(r[a.ai.끄끎()]);
            }
            catch (Exception)
            {
                return;
            }
        }

        /// <summary>
        /// The schema is built once per instance, as in the other classes.
        /// </summary>
        public FAE_STOCK_SEM(SylaVel.Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = a.ai.끅뀋();
            DataColumn x = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.뀧끗();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.끅뀻(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.끅뀟();
            x.AllowDBNull = false;
            // ARTICU_, CATCOL_ and DEPCAS_ set a MaxLength but no AllowDBNull, so they accept
            // nulls by default. Every int and short column from NUMERO_ through SALDO_ refuses
            // nulls.
            x = Columns.Add(a.ai.뀣뀕(), Type.GetType(a.ai.뀟끦()));
            x.Caption = a.ai.뀣뀠();
            x.MaxLength = 20;
            ARTICU_ = a.ai.끣();
            x = Columns.Add(a.ai.끅꿽(), Type.GetType(a.ai.뀟끦()));
            x.Caption = a.ai.끅뀎();
            x.MaxLength = 1;
            CATCOL_ = a.ai.끣();
            x = Columns.Add(a.ai.끅끱(), Type.GetType(a.ai.뀧끕()));
            x.Caption = a.ai.끅꿶();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.끅끖(), Type.GetType(a.ai.뀟끦()));
            x.Caption = a.ai.끅끘();
            x.MaxLength = 1;
            DEPCAS_ = a.ai.끣();
            x = Columns.Add(a.ai.끅뀩(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.끅뀺();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.끅끍(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.끅뀷();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.끅끫(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.끅끑();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.끅뀵(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.뀾끛();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.끅뀴(), Type.GetType(a.ai.끮끥()));
            x.Caption = a.ai.뀾뀬();
            x.AllowDBNull = false;
            x = Columns.Add(a.ai.끄뀸(), Type.GetType(a.ai.뀧끕()));
            x.Caption = a.ai.끄뀇();
            x = Columns.Add(a.ai.끄끎(), Type.GetType(a.ai.뀾끴()));
            x.Caption = a.ai.끄뀊();
            x.AllowDBNull = false;

            DataColumn[] cPKp = new DataColumn[1];
            cPKp[0] = Columns[a.ai.뀀()];
            PrimaryKey = cPKp;
            // ARTICU_ gets its own key and value, a.ai.뀣끯() and a.ai.뀃(). The other two pairs use
            // the primary-key accessor as value: SEMANA_ repeats FAE_PLAN_FAENA's pair, and
            // USUCAR_ repeats the pair FAE_SEMANAS and FAE_SIMUL use on that column.
            Columns[a.ai.뀣뀕()].ExtendedProperties.Add(a.ai.뀣끯(), a.ai.뀃());
            Columns[a.ai.끅뀻()].ExtendedProperties.Add(a.ai.끅꿿(), a.ai.뀀());
            Columns[a.ai.끄뀸()].ExtendedProperties.Add(a.ai.뀌뀈(), a.ai.뀀());
            
        }
    }
