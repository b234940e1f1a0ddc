/*
 * Defines table classes that each keep one record both as typed properties and as the single row
 * of a table whose columns the class builds itself. The constructor calls Nueva, which names the
 * table, adds the columns with captions, length limits and null rules, sets string properties to
 * empty, and makes NUMERO_ the only primary-key column. SetTable copies the properties into one
 * new row after clearing existing rows, passing each string through Left with its column's
 * MaxLength. SetProperty copies a row back into the properties, and with a null argument it reads
 * the row that SetTable built, since it falls back to Rows[0].
 */
using System;
using System.Data;
using SylaVel;
using Comunes;

/// <summary>
/// Its column set and key are fixed once by Nueva during construction.
/// </summary>
public class FAE_BOLSAS : Tabla
{
    public int NUMERO_ { get; set; }
    public string CODIGO_ { get; set; }
    public string MEDIDA_ { get; set; }
    public decimal PREUSD_ { get; set; }
    public string ACTIVO_ { get; set; }

    public override void SetTable()
    {
        // Clearing first keeps the table at one row; without it a second call would add another
        // row with the same NUMERO_, and the primary key set in Nueva rejects that.
        Rows.Clear();

        DataRow R;
        R = NewRow();

        R[RS.NUMERO_] = NUMERO_;
        // Each Left argument equals the MaxLength given to that column in Nueva (15 here), so
        // changing one means changing the other.
        R[RS.CODIGO_] = CODIGO_.Left(15);

        R[RS.MEDIDA_] = MEDIDA_.Left(20);
        R[RS.PREUSD_] = PREUSD_;

        R[RS.ACTIVO_] = ACTIVO_.Left(1);
        Rows.Add(R);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null argument selects the first row. On an empty table that index throws, and the
            // empty catch then leaves every property unchanged.
            if (r == null) r = Rows[0];
            // Assignments run in column order, so if a conversion throws partway, the properties
            // before it already hold the new values and the rest keep their old ones.
            NUMERO_ = r[RS.NUMERO_].NNInt32();
            CODIGO_ = r[RS.CODIGO_].NNString();

            MEDIDA_ = r[RS.MEDIDA_].NNString();
            PREUSD_ = r[RS.PREUSD_].NNDecimal();

            ACTIVO_ = r[RS.ACTIVO_].NNString();
        }
        catch
        {
        }
    }

    /// <summary>
    /// Columns must exist before any SetTable or SetProperty call, because both index columns by
    /// name.
    /// </summary>
    public FAE_BOLSAS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    /// <summary>
    /// Runs once, from the constructor. Running it again would try to add columns whose names
    /// already exist.
    /// </summary>
    private void Nueva()
    {
        TableName = RS.FAE_BOLSAS;

        DataColumn Col;
        // Type.GetType with a full framework name gives the same type as typeof(int). NUMERO_ is
        // the only column of the primary key set below.
        Col = Columns.Add(RS.NUMERO_, Type.GetType("System.Int32"));
        Col.Caption = RS.Número;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.CODIGO_, Type.GetType("System.String"));
        Col.Caption = RS.Código;
        Col.MaxLength = 15;
        // String properties start empty, so the first SetTable does not begin from a null string.
        // Numeric properties keep their default of zero.
        CODIGO_ = string.Empty;

        Col = Columns.Add(RS.MEDIDA_, Type.GetType("System.String"));
        Col.Caption = RS.Medida;
        Col.MaxLength = 20;
        MEDIDA_ = string.Empty;

        // Decimal columns get no length or precision limit here, so PREUSD_ is stored exactly as
        // given.
        Col = Columns.Add(RS.PREUSD_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Precio_en_USD;

        Col = Columns.Add(RS.ACTIVO_, Type.GetType("System.String"));
        Col.Caption = RS.Activo;
        Col.MaxLength = 1;
        ACTIVO_ = string.Empty;
        // ACTIVO_ is a one-character column that may not be null. SetTable always writes the
        // property's string into it, never DBNull.
        Col.AllowDBNull = false;

        DataColumn[] Cols = new DataColumn[1] { Columns[RS.NUMERO_] };
        PrimaryKey = Cols;
    }
}

/// <summary>
/// Follows the same single-row pattern, with a set of cost columns.
/// </summary>
public class FAE_CAJAS : Tabla
{
    public int NUMERO_ { get; set; }
    public string CODIGO_ { get; set; }
    public string CODFRI_ { get; set; }
    public string DESCRI_ { get; set; }
    public decimal CTAPA_ { get; set; }
    public decimal CFONDO_ { get; set; }
    public decimal CBOLFO_ { get; set; }
    public decimal CETIQ_ { get; set; }
    public decimal CCINTA_ { get; set; }
    /// <summary>
    /// COSTO_ is stored as given; nothing in this class derives it from CTAPA_, CFONDO_, CBOLFO_,
    /// CETIQ_ or CCINTA_.
    /// </summary>
    public decimal COSTO_ { get; set; }
    public string PENDIE_ { get; set; }
    public string ACTIVO_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();

        DataRow R;
        R = NewRow();

        R[RS.NUMERO_] = NUMERO_;
        R[RS.CODIGO_] = CODIGO_.Left(15);

        R[RS.CODFRI_] = CODFRI_.Left(15);
        // DESCRI_ uses 60, which matches its column MaxLength and is the widest string column in
        // this class.
        R[RS.DESCRI_] = DESCRI_.Left(60);

        R[RS.CTAPA_] = CTAPA_;
        R[RS.CFONDO_] = CFONDO_;
        R[RS.CBOLFO_] = CBOLFO_;
        R[RS.CETIQ_] = CETIQ_;
        R[RS.CCINTA_] = CCINTA_;
        R[RS.COSTO_] = COSTO_;

        R[RS.PENDIE_] = PENDIE_.Left(1);
        R[RS.ACTIVO_] = ACTIVO_.Left(1);
        Rows.Add(R);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null argument selects Rows[0]. Any exception, whether from an empty table or a
            // value that cannot be converted, is swallowed by the empty catch below.
            if (r == null) r = Rows[0];
            NUMERO_ = r[RS.NUMERO_].NNInt32(); 
            CODIGO_ = r[RS.CODIGO_].NNString();

            CODFRI_ = r[RS.CODFRI_].NNString(); 
            DESCRI_ = r[RS.DESCRI_].NNString();

            CTAPA_ = r[RS.CTAPA_].NNDecimal();
            CFONDO_ = r[RS.CFONDO_].NNDecimal();
            CBOLFO_ = r[RS.CBOLFO_].NNDecimal();
            CETIQ_ = r[RS.CETIQ_].NNDecimal();
            CCINTA_ = r[RS.CCINTA_].NNDecimal();
            COSTO_ = r[RS.COSTO_].NNDecimal();

            PENDIE_ = r[RS.PENDIE_].NNString();
            ACTIVO_ = r[RS.ACTIVO_].NNString();
        }
        catch
        {
        }
    }

    public FAE_CAJAS(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = RS.FAE_CAJAS;

        DataColumn Col;
        Col = Columns.Add(RS.NUMERO_, Type.GetType("System.Int32"));
        Col.Caption = RS.Número;
        // NUMERO_ is non-nullable and the sole key, so each table holds at most one row per
        // number.
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.CODIGO_, Type.GetType("System.String"));
        Col.Caption = RS.Código;
        Col.MaxLength = 15;
        CODIGO_ = string.Empty;

        Col = Columns.Add(RS.CODFRI_, Type.GetType("System.String"));
        Col.Caption = RS.Código_de_frigorífico;
        Col.MaxLength = 15;
        CODFRI_ = string.Empty;

        Col = Columns.Add(RS.DESCRI_, Type.GetType("System.String"));
        Col.Caption = RS.Descripción;
        Col.MaxLength = 60;
        DESCRI_ = string.Empty;

        Col = Columns.Add(RS.CTAPA_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Costo_de_tapa;

        Col = Columns.Add(RS.CFONDO_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Costo_de_fondo;

        Col = Columns.Add(RS.CBOLFO_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Costo_de_bolsa_para_fondo;

        Col = Columns.Add(RS.CETIQ_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Costo_de_etiqueta;

        Col = Columns.Add(RS.CCINTA_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Costo_de_cinta;

        Col = Columns.Add(RS.COSTO_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Costo;

        Col = Columns.Add(RS.PENDIE_, Type.GetType("System.String"));
        Col.Caption = RS.Pendiente;
        Col.MaxLength = 1;
        PENDIE_ = string.Empty;
        // PENDIE_ and ACTIVO_ are both one-character columns that may not be null. Their
        // properties start empty, so the first SetTable writes an empty string rather than null.
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.ACTIVO_, Type.GetType("System.String"));
        Col.Caption = RS.Activo;
        Col.MaxLength = 1;
        ACTIVO_ = string.Empty;
        Col.AllowDBNull = false;

        DataColumn[] Cols = new DataColumn[1] { Columns[RS.NUMERO_] };
        PrimaryKey = Cols;
    }
}

/// <summary>
/// Has the same structure as the classes above, with weights and a date in place of costs.
/// </summary>
public class FAE_DESPOSTE : Tabla
{
    public int NUMERO_ { get; set; }
    public int FAENA_ { get; set; }
    public string NROREP_ { get; set; }
    /// <summary>
    /// FECHA_ is a DateTime value type, so until it is set it holds DateTime.MinValue, and SetTable
    /// writes that value into the row.
    /// </summary>
    public DateTime FECHA_ { get; set; }
    public decimal KGING_ { get; set; }
    public decimal KGEGR_ { get; set; }
    public decimal KGNOBL_ { get; set; }
    public decimal MERMKG_ { get; set; }
    public decimal MERMPC_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();

        DataRow R;
        R = NewRow();

        R[RS.NUMERO_] = NUMERO_;
        R[RS.FAENA_] = FAENA_;
        R[RS.NROREP_] = NROREP_.Left(15);
        R[RS.FECHA_] = FECHA_;

        R[RS.KGING_] = KGING_;
        R[RS.KGEGR_] = KGEGR_;
        R[RS.KGNOBL_] = KGNOBL_;
        R[RS.MERMKG_] = MERMKG_;
        // MERMKG_ and MERMPC_ are copied as given; nothing here computes them from KGING_, KGEGR_
        // or KGNOBL_.
        R[RS.MERMPC_] = MERMPC_;
        Rows.Add(R);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null) r = Rows[0];
            NUMERO_ = r[RS.NUMERO_].NNInt32(); 
            FAENA_ = r[RS.FAENA_].NNInt32(); 
            NROREP_ = r[RS.NROREP_].NNString(); 
            // NNDateTime reads FECHA_ back; the property type, the column type and this reader
            // must change together.
            FECHA_ = r[RS.FECHA_].NNDateTime(); 

            KGING_ = r[RS.KGING_].NNDecimal();
            KGEGR_ = r[RS.KGEGR_].NNDecimal();
            KGNOBL_ = r[RS.KGNOBL_].NNDecimal();
            MERMKG_ = r[RS.MERMKG_].NNDecimal();
            MERMPC_ = r[RS.MERMPC_].NNDecimal();
        }
        catch
        {
        }
    }

    public FAE_DESPOSTE(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        // The table name comes from RS.FAE_DESPOS, not from the class name, so code that finds
        // this table by name must use that constant.
        TableName = RS.FAE_DESPOS;

        DataColumn Col;
        Col = Columns.Add(RS.NUMERO_, Type.GetType("System.Int32"));
        Col.Caption = RS.Número;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.FAENA_, Type.GetType("System.Int32"));
        Col.Caption = RS.Código_de_faena;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.NROREP_, Type.GetType("System.String"));
        Col.Caption = RS.Nro_de_reporte;
        Col.MaxLength = 15;
        NROREP_ = String.Empty;

        Col = Columns.Add(RS.FECHA_, Type.GetType("System.DateTime"));
        // The FECHA_ column allows DBNull, but SetTable always writes the DateTime property, so
        // rows built here never hold null in it.
        Col.Caption = RS.Fecha;

        Col = Columns.Add(RS.KGING_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Kg_en_ganado;

        Col = Columns.Add(RS.KGEGR_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Kg_egreso_despostar;

        Col = Columns.Add(RS.KGNOBL_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Kg_diferencia;

        Col = Columns.Add(RS.MERMKG_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Kg_merma;

        Col = Columns.Add(RS.MERMPC_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Prct_merma;

        DataColumn[] Cols = new DataColumn[1] { Columns[RS.NUMERO_] };
        PrimaryKey = Cols;

        // Adds a metadata entry on FAENA_, keyed by RS.PK_de with the value RS.NUMERO_. It adds no
        // constraint to this table, and the collection rejects a duplicate key, so it can be added
        // only once.
        Columns[RS.FAENA_].ExtendedProperties.Add(RS.PK_de, RS.NUMERO_);
    }
}

/// <summary>
/// Keeps the same one-row pattern. DESPOS_ carries the same RS.PK_de metadata that FAENA_ carries
/// in FAE_DESPOSTE.
/// </summary>
public class FAE_DESP_DET : Tabla
{
    public int NUMERO_ { get; set; }
    public int DESPOS_ { get; set; }
    public string TIPO_ { get; set; }
    public string ARTICU_ { get; set; }
    public string CUARTO_ { get; set; }
    public int CORREF_ { get; set; }
    public decimal KILOS_ { get; set; }
    public int CAJAS_ { get; set; }
    public string TIPBOL_ { get; set; }
    public int UNIBOL_ { get; set; }
    public string TIPPRO_ { get; set; }
    public string ESSUBP_ { get; set; }
    public decimal MOKG_ { get; set; }
    public decimal BOLARS_ { get; set; }
    public decimal CAJARS_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();

        DataRow R;
        R = NewRow();

        R[RS.NUMERO_] = NUMERO_;
        R[RS.DESPOS_] = DESPOS_;

        // TIPO_ and ESSUBP_ are cut to one character and TIPPRO_ to two, each matching its column
        // MaxLength.
        R[RS.TIPO_] = TIPO_.Left(1);
        R[RS.ARTICU_] = ARTICU_.Left(20);

        R[RS.CUARTO_] = CUARTO_.Left(15);

        R[RS.CORREF_] = CORREF_;
        R[RS.KILOS_] = KILOS_;

        // CAJAS_ and UNIBOL_ are stored separately; no total of boxes times units is computed
        // here.
        R[RS.CAJAS_] = CAJAS_;

        R[RS.TIPBOL_] = TIPBOL_.Left(15);
        R[RS.UNIBOL_] = UNIBOL_;

        R[RS.TIPPRO_] = TIPPRO_.Left(2);
        R[RS.ESSUBP_] = ESSUBP_.Left(1);

        R[RS.MOKG_] = MOKG_;
        R[RS.BOLARS_] = BOLARS_;
        R[RS.CAJARS_] = CAJARS_;
        Rows.Add(R);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null argument falls back to Rows[0]. A failed conversion stops the remaining
            // assignments without any error reaching the caller.
            if (r == null) r = Rows[0];
            NUMERO_ = r[RS.NUMERO_].NNInt32(); 
            DESPOS_ = r[RS.DESPOS_].NNInt32(); 

            TIPO_ = r[RS.TIPO_].NNString();
            ARTICU_ = r[RS.ARTICU_].NNString(); 

            CUARTO_ = r[RS.CUARTO_].NNString();

            CORREF_ = r[RS.CORREF_].NNInt32();
            KILOS_ = r[RS.KILOS_].NNDecimal();

            CAJAS_ = r[RS.CAJAS_].NNInt32();
            TIPBOL_ = r[RS.TIPBOL_].NNString();
            UNIBOL_ = r[RS.UNIBOL_].NNInt32();

            TIPPRO_ = r[RS.TIPPRO_].NNString();
            ESSUBP_ = r[RS.ESSUBP_].NNString();

            MOKG_ = r[RS.MOKG_].NNDecimal();
            BOLARS_ = r[RS.BOLARS_].NNDecimal();
            CAJARS_ = r[RS.CAJARS_].NNDecimal();
        }
        catch
        {
        }
    }

    public FAE_DESP_DET(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = RS.FAE_DES_DET;

        DataColumn Col;
        Col = Columns.Add(RS.NUMERO_, Type.GetType("System.Int32"));
        Col.Caption = RS.Número;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.DESPOS_, Type.GetType("System.Int32"));
        Col.Caption = RS.Número_de_desposte;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.TIPO_, Type.GetType("System.String"));
        Col.Caption = RS.Tipo;
        Col.MaxLength = 1;
        TIPO_ = string.Empty;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.ARTICU_, Type.GetType("System.String"));
        Col.Caption = RS.Artículo;
        Col.MaxLength = 20;
        ARTICU_ = string.Empty;

        Col = Columns.Add(RS.CUARTO_, Type.GetType("System.String"));
        Col.Caption = RS.Cuarto_tipo;
        Col.MaxLength = 15;
        CUARTO_ = string.Empty;

        // CORREF_, KILOS_, CAJAS_ and the cost columns allow DBNull, but they are always written
        // from value-type properties, so they hold zero rather than null until set.
        Col = Columns.Add(RS.CORREF_, Type.GetType("System.Int32"));
        Col.Caption = RS.Correlativo_de_faena;

        Col = Columns.Add(RS.KILOS_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Kg;

        Col = Columns.Add(RS.CAJAS_, Type.GetType("System.Int32"));
        Col.Caption = RS.Cantidad_de_cajas;

        Col = Columns.Add(RS.TIPBOL_, Type.GetType("System.String"));
        Col.Caption = RS.Tipo_bolsa;
        Col.MaxLength = 15;
        TIPBOL_ = string.Empty;

        Col = Columns.Add(RS.UNIBOL_, Type.GetType("System.Int32"));
        Col.Caption = RS.Unidades_x_caja;

        Col = Columns.Add(RS.TIPPRO_, Type.GetType("System.String"));
        Col.Caption = RS.Tipo_de_propósito;
        Col.MaxLength = 2;
        TIPPRO_ = string.Empty;

        Col = Columns.Add(RS.ESSUBP_, Type.GetType("System.String"));
        Col.Caption = RS.Es_subproducto;
        Col.MaxLength = 1;
        ESSUBP_ = string.Empty;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.MOKG_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Mano_de_obra_x_kg;

        Col = Columns.Add(RS.BOLARS_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Costo_de_bolsa_en_ARS;

        Col = Columns.Add(RS.CAJARS_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Costo_de_caja_en_ARS;

        DataColumn[] Cols = new DataColumn[1] { Columns[RS.NUMERO_] };
        PrimaryKey = Cols;

        // Adds two metadata entries. ARTICU_ gets key RS.Tabla with value RS.CODIGO_, and DESPOS_
        // gets key RS.PK_de with value RS.NUMERO_. Neither changes the constraints of this table.
        Columns[RS.ARTICU_].ExtendedProperties.Add(RS.Tabla, RS.CODIGO_);
        Columns[RS.DESPOS_].ExtendedProperties.Add(RS.PK_de, RS.NUMERO_);
    }

}

public class FAE_DIAS_ENT : Tabla
{
    public int NUMERO_ { get; set; }
    /// <summary>
    /// DIAFAE_ and DIAENT_ are short to match their Int16 columns and the NNInt16 reads in
    /// SetProperty; all three must change together.
    /// </summary>
    public short DIAFAE_ { get; set; }
    public string PRESEN_ { get; set; }
    public short DIAENT_ { get; set; }
    public string SEMSIG_ { get; set; }
    public string FAMILI_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();

        DataRow R;
        R = NewRow();

        R[RS.NUMERO_] = NUMERO_;
        R[RS.DIAFAE_] = DIAFAE_;
        // PRESEN_, SEMSIG_ and FAMILI_ are each cut to one character, matching the MaxLength of 1
        // on their columns.
        R[RS.PRESEN_] = PRESEN_.Left(1);
        R[RS.DIAENT_] = DIAENT_;
        R[RS.SEMSIG_] = SEMSIG_.Left(1);
        R[RS.FAMILI_] = FAMILI_.Left(1);
        Rows.Add(R);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            // A null argument selects Rows[0]; the empty catch hides any failure, including an
            // empty table.
            if (r == null) r = Rows[0];
            NUMERO_ = r[RS.NUMERO_].NNInt32(); 
            DIAFAE_ = r[RS.DIAFAE_].NNInt16();
            PRESEN_ = r[RS.PRESEN_].NNString(); 
            DIAENT_ = r[RS.DIAENT_].NNInt16();
            SEMSIG_ = r[RS.SEMSIG_].NNString(); 
            FAMILI_ = r[RS.FAMILI_].NNString(); 
        }
        catch
        {
        }
    }

    public FAE_DIAS_ENT(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = RS.FAE_DIA_ENT;

        DataColumn Col;
        Col = Columns.Add(RS.NUMERO_, Type.GetType("System.Int32"));
        Col.Caption = RS.Número;
        Col.AllowDBNull = false;

        // All six columns of this table are non-nullable, so a row added outside SetTable must
        // supply every value.
        Col = Columns.Add(RS.DIAFAE_, Type.GetType("System.Int16"));
        Col.Caption = RS.Día_de_faena;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.PRESEN_, Type.GetType("System.String"));
        Col.Caption = RS.Presentación;
        Col.MaxLength = 1;
        PRESEN_ = string.Empty;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.DIAENT_, Type.GetType("System.Int16"));
        Col.Caption = RS.Día_de_entrega;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.SEMSIG_, Type.GetType("System.String"));
        Col.Caption = RS.Semana_siguiente;
        Col.MaxLength = 1;
        SEMSIG_ = string.Empty;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.FAMILI_, Type.GetType("System.String"));
        Col.Caption = RS.Familia;
        Col.MaxLength = 1;
        FAMILI_ = string.Empty;
        Col.AllowDBNull = false;

        DataColumn[] Cols = new DataColumn[1] { Columns[RS.NUMERO_] };
        PrimaryKey = Cols;
    }
}

public class FAE_DISTRIB : Tabla
{
    public int NUMERO_ { get; set; }
    public int FAENA_ { get; set; }
    public DateTime FECPLA_ { get; set; }
    public string ESTADO_ { get; set; }
    public decimal COSFLE_ { get; set; }
    /// <summary>
    /// USUCAR_ is a short stored in an Int16 column. That column allows DBNull, while FECCAR_ does
    /// not.
    /// </summary>
    public short USUCAR_ { get; set; }
    public DateTime FECCAR_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();

        DataRow R;
        R = NewRow();

        R[RS.NUMERO_] = NUMERO_;
        R[RS.FAENA_] = FAENA_;
        R[RS.FECPLA_] = FECPLA_;
        R[RS.ESTADO_] = ESTADO_.Left(1);
        R[RS.COSFLE_] = COSFLE_;
        R[RS.USUCAR_] = USUCAR_;
        // FECPLA_ and FECCAR_ are non-nullable columns. If their properties are never set, they
        // carry DateTime.MinValue into the row instead of failing.
        R[RS.FECCAR_] = FECCAR_;
        Rows.Add(R);
    }

    public override void SetProperty(DataRow r)
    {
        try
        {
            if (r == null) r = Rows[0];
            NUMERO_ = r[RS.NUMERO_].NNInt32(); 
            FAENA_ = r[RS.FAENA_].NNInt32(); 
            FECPLA_ = r[RS.FECPLA_].NNDateTime(); 
            ESTADO_ = r[RS.ESTADO_].NNString();

            COSFLE_ = r[RS.COSFLE_].NNDecimal();
            // NNInt16 must match both the short property and the Int16 column type.
            USUCAR_ = r[RS.USUCAR_].NNInt16();
            FECCAR_ = r[RS.FECCAR_].NNDateTime(); 
        }
        catch
        {
        }
    }

    public FAE_DISTRIB(Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = RS.FAE_DISTRI;

        DataColumn Col;
        Col = Columns.Add(RS.NUMERO_, Type.GetType("System.Int32"));
        Col.Caption = RS.Número;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.FAENA_, Type.GetType("System.Int32"));
        Col.Caption = RS.Código_de_faena;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.FECPLA_, Type.GetType("System.DateTime"));
        Col.Caption = RS.Fecha_de_planificación;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.ESTADO_, Type.GetType("System.String"));
        Col.Caption = RS.Estado;
        Col.MaxLength = 1;
        ESTADO_ = string.Empty;
        Col.AllowDBNull = false;

        Col = Columns.Add(RS.COSFLE_, Type.GetType("System.Decimal"));
        Col.Caption = RS.Costo_de_flete;

        Col = Columns.Add(RS.USUCAR_, Type.GetType("System.Int16"));
        Col.Caption = RS.Usuario;

        Col = Columns.Add(RS.FECCAR_, Type.GetType("System.DateTime"));
        Col.Caption = RS.Fecha_de_carga;
        Col.AllowDBNull = false;

        DataColumn[] Cols = new DataColumn[1] { Columns[RS.NUMERO_] };
        PrimaryKey = Cols;

        Columns[RS.FAENA_].ExtendedProperties.Add(RS.PK_de, RS.NUMERO_);
        // Adds metadata on two columns: FAENA_ gets key RS.PK_de and USUCAR_ gets key RS.FK_a,
        // both with the value RS.NUMERO_. These are entries only and add no foreign-key constraint
        // to this table.
        Columns[RS.USUCAR_].ExtendedProperties.Add(RS.FK_a, RS.NUMERO_);
    }
}
