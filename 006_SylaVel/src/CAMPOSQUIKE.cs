/*
 * Builds small in-memory tables on top of SylaVel.Tabla, each holding one record's fields as typed
 * properties. Each constructor passes the environment to the base, then Nueva builds the schema:
 * table name, typed columns, captions, length limits, non-null flags, primary key and column
 * extended properties. SetTable clears the table and writes the current property values as its one
 * row. SetProperty copies a given row, or the first row when given null, back into the properties.
 * A column is named by the same a.ai call in Nueva, SetTable and SetProperty, so a change to one
 * of those calls must be made in all three.
 */
#region using...

using System;
using System.Data;
using Comunes;

#endregion

#pragma warning disable 1591

/// <summary>
/// Five fields keyed on NUMERO_ alone; ORDREP_ carries an extended property that points at the
/// NUMERO_ column name.
/// </summary>
public class DETCALIDADOR : SylaVel.Tabla
{
    public int NUMERO_ { get; set; }
    public int ORDREP_ { get; set; }
    public string NOMBRE_ { get; set; }
    public short CHEKEA_ { get; set; }
    public string DESCRI_ { get; set; }

    /// <summary>
    /// Clearing first leaves exactly one row after each call. Rows.Add then checks the primary key
    /// and non-null rules set in Nueva. The counts 40 and 250 passed to Left equal the MaxLength
    /// values given to those columns in Nueva, so change them together.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[a.ai.뀀()] = NUMERO_;
        Row[a.ai.꿸뀍()] = ORDREP_;
        Row[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 40);
        Row[a.ai.뀤뀝()] = CHEKEA_;
        Row[a.ai.뀨끦()] = FuncionesComunes.Left(DESCRI_, 250);
        Rows.Add(Row);
    }

    /// <summary>
    /// With r null it reads Rows[0], the row SetTable wrote. On an empty table that index throws
    /// and the catch leaves every property unchanged. The assignments run in order, so an exception
    /// partway keeps the properties already read and skips the rest.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try {
            if(r == null) r = Rows[0];
            NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
            ORDREP_ = FuncionesComunes.NNInt32(r[a.ai.꿸뀍()]);
            NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
            CHEKEA_ = FuncionesComunes.NNInt16(r[a.ai.뀤뀝()]);
            DESCRI_ = FuncionesComunes.NNString(r[a.ai.뀨끦()]);
        } catch (Exception) {
        }
    }

    /// <summary>
    /// The base constructor runs before Nueva, so the columns exist only once construction ends;
    /// SetTable and SetProperty index them by name and depend on Nueva having run.
    /// </summary>
    public DETCALIDADOR(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = a.ai.꿸끝();

        // Columns.Add takes a type name resolved by Type.GetType, and the same type-name call is
        // reused for every int property in this file.
        DataColumn Col = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.뀧끗();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.꿸뀍(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.꿸꿻();

        Col = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
        Col.Caption = a.ai.뀧끨();
        Col.MaxLength = 40;
        // String properties get their starting value here, right after their column is defined;
        // value-type properties keep their C# defaults until set.
        NOMBRE_ = a.ai.끣();

        Col = Columns.Add(a.ai.뀤뀝(), Type.GetType(a.ai.뀧끕()));
        Col.Caption = a.ai.뀤뀦();

        Col = Columns.Add(a.ai.뀨끦(), Type.GetType(a.ai.뀟끦()));
        Col.Caption = a.ai.뀨뀣();
        Col.MaxLength = 250;
        DESCRI_ = a.ai.끣();

        // Setting PrimaryKey makes ADO.NET require a unique, non-null key for every row in this
        // table.
        DataColumn[] pk = new DataColumn[1];
        pk[0] = Columns[a.ai.뀀()];
        PrimaryKey = pk;

        // ExtendedProperties is a Hashtable whose Add throws on a duplicate key. Nueva runs only
        // from the constructor, so each key is added once per column. The stored value is the text
        // also used as the NUMERO_ column name.
        Columns[a.ai.꿸뀍()].ExtendedProperties.Add(a.ai.꿸끳(), a.ai.뀀());

    }
}

/// <summary>
/// Three required integers that together form the primary key; the table has no other columns.
/// </summary>
public class DETCANCELATORIOS : SylaVel.Tabla
{
    public int NUMINT_ { get; set; }
    public int ORIGEN_ { get; set; }
    public int DESTIN_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[a.ai.뀻뀴()] = NUMINT_;
        Row[a.ai.끄뀨()] = ORIGEN_;
        Row[a.ai.꿸뀄()] = DESTIN_;
        Rows.Add(Row);
    }

    /// <summary>
    /// Same read-back rules as the other SetProperty methods: null means Rows[0], and any exception
    /// leaves the remaining properties untouched.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try {
            if(r == null) r = Rows[0];
            NUMINT_ = FuncionesComunes.NNInt32(r[a.ai.뀻뀴()]);
            ORIGEN_ = FuncionesComunes.NNInt32(r[a.ai.끄뀨()]);
            DESTIN_ = FuncionesComunes.NNInt32(r[a.ai.꿸뀄()]);
        } catch (Exception) {
        }
    }

    public DETCANCELATORIOS(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = a.ai.꿸끟();

        DataColumn Col = Columns.Add(a.ai.뀻뀴(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.끣끣();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.끄뀨(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.끄끌();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.꿸뀄(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.꿸꿷();
        Col.AllowDBNull = false;

        // Composite key: rows (1, 2, 3) and (1, 2, 4) can coexist, but a second (1, 2, 3) makes
        // Rows.Add throw a ConstraintException.
        DataColumn[] pk = new DataColumn[3];
        pk[0] = Columns[a.ai.뀻뀴()];
        pk[1] = Columns[a.ai.끄뀨()];
        pk[2] = Columns[a.ai.꿸뀄()];
        PrimaryKey = pk;

        // ORIGEN_ and DESTIN_ get the same key without a clash, because each column owns its own
        // ExtendedProperties collection; each value is that column's own name.
        Columns[a.ai.끄뀨()].ExtendedProperties.Add(a.ai.꿸뀑(), a.ai.끄뀨());
        Columns[a.ai.꿸뀄()].ExtendedProperties.Add(a.ai.꿸뀑(), a.ai.꿸뀄());
        Columns[a.ai.뀻뀴()].ExtendedProperties.Add(a.ai.뀣끨(), a.ai.뀻뀴());

    }
}

/// <summary>
/// Twelve fields keyed on NUMINT_ alone, mixing int, short, decimal and string columns.
/// </summary>
public class DETCOMPXNOCONART : SylaVel.Tabla
{
    public int NUMINT_ { get; set; }
    public int NUMERO_ { get; set; }
    public short NUMPRO_ { get; set; }
    public string CODINS_ { get; set; }
    public decimal CANTID_ { get; set; }
    public decimal PRELIS_ { get; set; }
    public decimal COSREP_ { get; set; }
    public decimal PORIVA_ { get; set; }
    public short OPCION_ { get; set; }
    public short CONOPC_ { get; set; }
    public decimal CANUNI_ { get; set; }
    public string FORMUL_ { get; set; }

    /// <summary>
    /// The 20 and 250 passed to Left match the MaxLength of the CODINS_ and FORMUL_ columns.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[a.ai.뀻뀴()] = NUMINT_;
        Row[a.ai.뀀()] = NUMERO_;
        Row[a.ai.뀤뀊()] = NUMPRO_;
        Row[a.ai.뀤뀇()] = FuncionesComunes.Left(CODINS_, 20);
        Row[a.ai.끣뀋()] = CANTID_;
        Row[a.ai.끣뀘()] = PRELIS_;
        Row[a.ai.뀭뀏()] = COSREP_;
        Row[a.ai.꿸끭()] = PORIVA_;
        Row[a.ai.끆끥()] = OPCION_;
        Row[a.ai.꿸뀛()] = CONOPC_;
        Row[a.ai.꿸꿺()] = CANUNI_;
        Row[a.ai.끆뀁()] = FuncionesComunes.Left(FORMUL_, 250);
        Rows.Add(Row);
    }

    /// <summary>
    /// Each conversion helper matches its property type (NNInt16 for short, NNDecimal for decimal),
    /// so a column type change in Nueva needs the matching helper here.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try {
            if(r == null) r = Rows[0];
            NUMINT_ = FuncionesComunes.NNInt32(r[a.ai.뀻뀴()]);
            NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
            NUMPRO_ = FuncionesComunes.NNInt16(r[a.ai.뀤뀊()]);
            CODINS_ = FuncionesComunes.NNString(r[a.ai.뀤뀇()]);
            CANTID_ = FuncionesComunes.NNDecimal(r[a.ai.끣뀋()]);
            PRELIS_ = FuncionesComunes.NNDecimal(r[a.ai.끣뀘()]);
            COSREP_ = FuncionesComunes.NNDecimal(r[a.ai.뀭뀏()]);
            PORIVA_ = FuncionesComunes.NNDecimal(r[a.ai.꿸끭()]);
            OPCION_ = FuncionesComunes.NNInt16(r[a.ai.끆끥()]);
            CONOPC_ = FuncionesComunes.NNInt16(r[a.ai.꿸뀛()]);
            CANUNI_ = FuncionesComunes.NNDecimal(r[a.ai.꿸꿺()]);
            FORMUL_ = FuncionesComunes.NNString(r[a.ai.끆뀁()]);
        } catch (Exception) {
        }
    }

    public DETCOMPXNOCONART(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = a.ai.꿸뀳();

        // Only NUMINT_ is declared non-null. The other numeric columns accept DBNull in the
        // schema, but SetTable fills them from value-type properties, so its row never holds
        // DBNull there.
        DataColumn Col = Columns.Add(a.ai.뀻뀴(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.끣끣();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.뀧끗();

        Col = Columns.Add(a.ai.뀤뀊(), Type.GetType(a.ai.뀧끕()));
        Col.Caption = a.ai.뀤뀢();

        Col = Columns.Add(a.ai.뀤뀇(), Type.GetType(a.ai.뀟끦()));
        Col.Caption = a.ai.뀤끲();
        Col.MaxLength = 20;
        CODINS_ = a.ai.끣();

        Col = Columns.Add(a.ai.끣뀋(), Type.GetType(a.ai.뀻끬()));
        Col.Caption = a.ai.끣끪();

        Col = Columns.Add(a.ai.끣뀘(), Type.GetType(a.ai.뀻끬()));
        Col.Caption = a.ai.끣꿺();

        Col = Columns.Add(a.ai.뀭뀏(), Type.GetType(a.ai.뀻끬()));
        Col.Caption = a.ai.끣뀛();

        Col = Columns.Add(a.ai.꿸끭(), Type.GetType(a.ai.뀻끬()));
        Col.Caption = a.ai.꿸끇();

        Col = Columns.Add(a.ai.끆끥(), Type.GetType(a.ai.뀧끕()));
        Col.Caption = a.ai.끆끣();

        Col = Columns.Add(a.ai.꿸뀛(), Type.GetType(a.ai.뀧끕()));
        Col.Caption = a.ai.꿸끡();

        Col = Columns.Add(a.ai.꿸꿺(), Type.GetType(a.ai.뀻끬()));
        Col.Caption = a.ai.꿸뀀();

        Col = Columns.Add(a.ai.끆뀁(), Type.GetType(a.ai.뀟끦()));
        Col.Caption = a.ai.끆뀢();
        Col.MaxLength = 250;
        FORMUL_ = a.ai.끣();

        DataColumn[] pk = new DataColumn[1];
        pk[0] = Columns[a.ai.뀻뀴()];
        PrimaryKey = pk;

        // Three columns get tags under different keys. The NUMERO_ tag holds the NUMINT_ column
        // name, and the NUMPRO_ tag holds the NUMERO_ column name.
        Columns[a.ai.뀤뀇()].ExtendedProperties.Add(a.ai.뀣끯(), a.ai.뀃());
        Columns[a.ai.뀀()].ExtendedProperties.Add(a.ai.꿸뀈(), a.ai.뀻뀴());
        Columns[a.ai.뀤뀊()].ExtendedProperties.Add(a.ai.뀣뀅(), a.ai.뀀());

    }
}

/// <summary>
/// Holds one pair of integers, both required and both part of the key.
/// </summary>
public class DETCOMPXSTK : SylaVel.Tabla
{
    public int DETCOM_ { get; set; }
    public int DETSTK_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[a.ai.꿸끔()] = DETCOM_;
        Row[a.ai.꿸끢()] = DETSTK_;
        Rows.Add(Row);
    }

    public override void SetProperty(DataRow r)
    {
        try {
            if(r == null) r = Rows[0];
            DETCOM_ = FuncionesComunes.NNInt32(r[a.ai.꿸끔()]);
            DETSTK_ = FuncionesComunes.NNInt32(r[a.ai.꿸끢()]);
        } catch (Exception) {
        }
    }

    public DETCOMPXSTK(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = a.ai.꿸뀼();

        DataColumn Col = Columns.Add(a.ai.꿸끔(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.꿸뀱();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.꿸끢(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.꿸뀬();
        Col.AllowDBNull = false;

        // Two-column key: a given (DETCOM_, DETSTK_) pair may appear only once, while either value
        // may repeat with a different partner.
        DataColumn[] pk = new DataColumn[2];
        pk[0] = Columns[a.ai.꿸끔()];
        pk[1] = Columns[a.ai.꿸끢()];
        PrimaryKey = pk;

        // The tag values are the texts DETCOMPXNOCONART uses as its NUMINT_ and NUMERO_ column
        // names, in that order.
        Columns[a.ai.꿸끔()].ExtendedProperties.Add(a.ai.꿸뀶(), a.ai.뀻뀴());
        Columns[a.ai.꿸끢()].ExtendedProperties.Add(a.ai.꿸끰(), a.ai.뀀());

    }
}

/// <summary>
/// Six fields keyed on NUMERO_; MONTO_ and CANTID_ are decimals.
/// </summary>
public class DETCONCEPTOSOR : SylaVel.Tabla
{
    public int NUMERO_ { get; set; }
    public int ORDREP_ { get; set; }
    public short NUMCON_ { get; set; }
    public string DESCRI_ { get; set; }
    public decimal MONTO_ { get; set; }
    public decimal CANTID_ { get; set; }

    /// <summary>
    /// DESCRI_ is cut with the same 250 that Nueva sets as its MaxLength.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[a.ai.뀀()] = NUMERO_;
        Row[a.ai.꿸뀍()] = ORDREP_;
        Row[a.ai.꿸뀽()] = NUMCON_;
        Row[a.ai.뀨끦()] = FuncionesComunes.Left(DESCRI_, 250);
        Row[a.ai.뀤뀾()] = MONTO_;
        Row[a.ai.끣뀋()] = CANTID_;
        Rows.Add(Row);
    }

    public override void SetProperty(DataRow r)
    {
        try {
            if(r == null) r = Rows[0];
            NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
            ORDREP_ = FuncionesComunes.NNInt32(r[a.ai.꿸뀍()]);
            NUMCON_ = FuncionesComunes.NNInt16(r[a.ai.꿸뀽()]);
            DESCRI_ = FuncionesComunes.NNString(r[a.ai.뀨끦()]);
            MONTO_ = FuncionesComunes.NNDecimal(r[a.ai.뀤뀾()]);
            CANTID_ = FuncionesComunes.NNDecimal(r[a.ai.끣뀋()]);
        } catch (Exception) {
        }
    }

    public DETCONCEPTOSOR(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = a.ai.꿸끬();

        DataColumn Col = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.뀧끗();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.꿸뀍(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.꿸꿻();

        Col = Columns.Add(a.ai.꿸뀽(), Type.GetType(a.ai.뀧끕()));
        Col.Caption = a.ai.꿸끚();

        Col = Columns.Add(a.ai.뀨끦(), Type.GetType(a.ai.뀟끦()));
        Col.Caption = a.ai.뀨뀣();
        Col.MaxLength = 250;
        DESCRI_ = a.ai.끣();

        Col = Columns.Add(a.ai.뀤뀾(), Type.GetType(a.ai.뀻끬()));
        Col.Caption = a.ai.뀤끞();

        Col = Columns.Add(a.ai.끣뀋(), Type.GetType(a.ai.뀻끬()));
        Col.Caption = a.ai.끣끪();

        DataColumn[] pk = new DataColumn[1];
        pk[0] = Columns[a.ai.뀀()];
        PrimaryKey = pk;

        // ORDREP_ gets the same key and value here as in DETCALIDADOR, DETENCUESTAOR and
        // DETESTADOSOR. NUMCON_ gets its own key, also pointing at the NUMERO_ column name.
        Columns[a.ai.꿸뀽()].ExtendedProperties.Add(a.ai.꿸끒(), a.ai.뀀());
        Columns[a.ai.꿸뀍()].ExtendedProperties.Add(a.ai.꿸끳(), a.ai.뀀());

    }
}

/// <summary>
/// Four fields; ASIENT_, REGLON_ and NUMINT_ are required and form the key, while ORICON_ is
/// optional in the schema.
/// </summary>
public class DETCONXNOCONXART : SylaVel.Tabla
{
    public int ASIENT_ { get; set; }
    public short REGLON_ { get; set; }
    public int NUMINT_ { get; set; }
    public short ORICON_ { get; set; }

    /// <summary>
    /// REGLON_ and ORICON_ are short while the other two are int, so each goes into a column built
    /// from a different type-name call.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[a.ai.뀣뀶()] = ASIENT_;
        Row[a.ai.뀣끧()] = REGLON_;
        Row[a.ai.뀻뀴()] = NUMINT_;
        Row[a.ai.꿸끪()] = ORICON_;
        Rows.Add(Row);
    }

    public override void SetProperty(DataRow r)
    {
        try {
            if(r == null) r = Rows[0];
            ASIENT_ = FuncionesComunes.NNInt32(r[a.ai.뀣뀶()]);
            REGLON_ = FuncionesComunes.NNInt16(r[a.ai.뀣끧()]);
            NUMINT_ = FuncionesComunes.NNInt32(r[a.ai.뀻뀴()]);
            ORICON_ = FuncionesComunes.NNInt16(r[a.ai.꿸끪()]);
        } catch (Exception) {
        }
    }

    public DETCONXNOCONXART(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = a.ai.꿸뀐();

        DataColumn Col = Columns.Add(a.ai.뀣뀶(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.뀾뀭();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.뀣끧(), Type.GetType(a.ai.뀧끕()));
        Col.Caption = a.ai.꿸뀊();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.뀻뀴(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.끣끣();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.꿸끪(), Type.GetType(a.ai.뀧끕()));
        Col.Caption = a.ai.꿸끕();

        // Example: (10, 1, 500) and (10, 2, 500) are distinct rows, since the key compares all
        // three columns.
        DataColumn[] pk = new DataColumn[3];
        pk[0] = Columns[a.ai.뀣뀶()];
        pk[1] = Columns[a.ai.뀣끧()];
        pk[2] = Columns[a.ai.뀻뀴()];
        PrimaryKey = pk;

        // ASIENT_ and REGLON_ share one key, each storing its own column name as the value.
        Columns[a.ai.뀣뀶()].ExtendedProperties.Add(a.ai.꿸끵(), a.ai.뀣뀶());
        Columns[a.ai.뀣끧()].ExtendedProperties.Add(a.ai.꿸끵(), a.ai.뀣끧());
        // Same key and value that DETCOMPXNOCONART puts on its NUMERO_ column.
        Columns[a.ai.뀻뀴()].ExtendedProperties.Add(a.ai.꿸뀈(), a.ai.뀻뀴());

    }
}

/// <summary>
/// Four fields keyed on NUMERO_, including DISENO_ held as a byte array; this table adds no
/// extended properties.
/// </summary>
public class DETCUBOS : SylaVel.Tabla
{
    public int NUMERO_ { get; set; }
    public string CUBO_ { get; set; }
    public string NOMBRE_ { get; set; }
    public byte[] DISENO_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[a.ai.뀀()] = NUMERO_;
        Row[a.ai.꿸끗()] = FuncionesComunes.Left(CUBO_, 10);
        Row[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 80);
        Row[a.ai.꿸끨()] = DISENO_;
        Rows.Add(Row);
    }

    /// <summary>
    /// DISENO_ goes through NNByte, the only byte-array conversion in this file.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try {
            if(r == null) r = Rows[0];
            NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
            CUBO_ = FuncionesComunes.NNString(r[a.ai.꿸끗()]);
            NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
            DISENO_ = FuncionesComunes.NNByte(r[a.ai.꿸끨()]);
        } catch (Exception) {
        }
    }

    public DETCUBOS(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = a.ai.꿸끓();

        DataColumn Col = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.뀧끗();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.꿸끗(), Type.GetType(a.ai.뀟끦()));
        Col.Caption = a.ai.꿸뀓();
        Col.MaxLength = 10;
        CUBO_ = a.ai.끣();
        // Setting AllowDBNull after MaxLength and the initial value is harmless, because all three
        // act on this column before any row exists.
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
        Col.Caption = a.ai.뀧끨();
        Col.MaxLength = 80;
        NOMBRE_ = a.ai.끣();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.꿸끨(), Type.GetType(a.ai.뀪()));
        Col.Caption = a.ai.꿸끁();

        DataColumn[] pk = new DataColumn[1];
        pk[0] = Columns[a.ai.뀀()];
        PrimaryKey = pk;

    }
}

/// <summary>
/// Five fields; NUMERO_, ORDREP_ and NUMPRE_ are required, but only NUMERO_ is the key.
/// </summary>
public class DETENCUESTAOR : SylaVel.Tabla
{
    public int NUMERO_ { get; set; }
    public int ORDREP_ { get; set; }
    public short NUMPRE_ { get; set; }
    public string NOMBRE_ { get; set; }
    public short RESPUE_ { get; set; }

    /// <summary>
    /// NOMBRE_ is cut at 40, the MaxLength given to its column in Nueva.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[a.ai.뀀()] = NUMERO_;
        Row[a.ai.꿸뀍()] = ORDREP_;
        Row[a.ai.꿸뀞()] = NUMPRE_;
        Row[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 40);
        Row[a.ai.뀌뀫()] = RESPUE_;
        Rows.Add(Row);
    }

    public override void SetProperty(DataRow r)
    {
        try {
            if(r == null) r = Rows[0];
            NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
            ORDREP_ = FuncionesComunes.NNInt32(r[a.ai.꿸뀍()]);
            NUMPRE_ = FuncionesComunes.NNInt16(r[a.ai.꿸뀞()]);
            NOMBRE_ = FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
            RESPUE_ = FuncionesComunes.NNInt16(r[a.ai.뀌뀫()]);
        } catch (Exception) {
        }
    }

    public DETENCUESTAOR(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = a.ai.꿸뀉();

        DataColumn Col = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.뀧끗();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.꿸뀍(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.꿸꿻();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.꿸뀞(), Type.GetType(a.ai.뀧끕()));
        Col.Caption = a.ai.꿸꿾();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
        Col.Caption = a.ai.뀧끨();
        Col.MaxLength = 40;
        NOMBRE_ = a.ai.끣();

        Col = Columns.Add(a.ai.뀌뀫(), Type.GetType(a.ai.뀧끕()));
        Col.Caption = a.ai.뀌뀹();

        DataColumn[] pk = new DataColumn[1];
        pk[0] = Columns[a.ai.뀀()];
        PrimaryKey = pk;

        // NUMPRE_ is tagged with a key used only here; its value, like ORDREP_'s, is the NUMERO_
        // column name.
        Columns[a.ai.꿸뀞()].ExtendedProperties.Add(a.ai.꿸뀜(), a.ai.뀀());
        Columns[a.ai.꿸뀍()].ExtendedProperties.Add(a.ai.꿸끳(), a.ai.뀀());

    }
}

/// <summary>
/// Stores the date in FECHA_ as a DateTime and the time of day in HORA_ as a separate TimeSpan,
/// keyed on NUMERO_.
/// </summary>
public class DETESTADOSOR : SylaVel.Tabla
{
    public int NUMERO_ { get; set; }
    public int ORDREP_ { get; set; }
    public DateTime FECHA_ { get; set; }
    public short ESTADO_ { get; set; }
    public TimeSpan HORA_ { get; set; }

    /// <summary>
    /// If FECHA_ was never set it holds DateTime.MinValue, and SetTable writes that value as is.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[a.ai.뀀()] = NUMERO_;
        Row[a.ai.꿸뀍()] = ORDREP_;
        Row[a.ai.뀌끦()] = FECHA_;
        Row[a.ai.뀭뀑()] = ESTADO_;
        Row[a.ai.뀌뀄()] = HORA_;
        Rows.Add(Row);
    }

    /// <summary>
    /// NNDateTime and NNTimeSpan are the only date and time conversions in this file.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try {
            if(r == null) r = Rows[0];
            NUMERO_ = FuncionesComunes.NNInt32(r[a.ai.뀀()]);
            ORDREP_ = FuncionesComunes.NNInt32(r[a.ai.꿸뀍()]);
            FECHA_ = FuncionesComunes.NNDateTime(r[a.ai.뀌끦()]);
            ESTADO_ = FuncionesComunes.NNInt16(r[a.ai.뀭뀑()]);
            HORA_ = FuncionesComunes.NNTimeSpan(r[a.ai.뀌뀄()]);
        } catch (Exception) {
        }
    }

    public DETESTADOSOR(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = a.ai.꿸끈();

        DataColumn Col = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.뀧끗();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.꿸뀍(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.꿸꿻();

        Col = Columns.Add(a.ai.뀌끦(), Type.GetType(a.ai.뀾끴()));
        Col.Caption = a.ai.뀌뀡();

        Col = Columns.Add(a.ai.뀭뀑(), Type.GetType(a.ai.뀧끕()));
        Col.Caption = a.ai.끮뀹();

        // HORA_'s column type comes from its own type-name call, separate from the one used for
        // FECHA_.
        Col = Columns.Add(a.ai.뀌뀄(), Type.GetType(a.ai.뀂끤()));
        Col.Caption = a.ai.뀌뀮();

        DataColumn[] pk = new DataColumn[1];
        pk[0] = Columns[a.ai.뀀()];
        PrimaryKey = pk;

        // ESTADO_ is tagged with a key used only in this table, and its value is the NUMERO_
        // column name.
        Columns[a.ai.뀭뀑()].ExtendedProperties.Add(a.ai.꿸끧(), a.ai.뀀());
        Columns[a.ai.꿸뀍()].ExtendedProperties.Add(a.ai.꿸끳(), a.ai.뀀());

    }
}

/// <summary>
/// Five fields keyed on NUMINT_; XMLLAY_ is a string column without a practical length limit.
/// </summary>
public class DETESTILOSIMPRESION : SylaVel.Tabla
{
    public int NUMINT_ { get; set; }
    public short NUMEST_ { get; set; }
    public short TIPLAY_ { get; set; }
    public short OCULTA_ { get; set; }
    public string XMLLAY_ { get; set; }

    public override void SetTable()
    {
        Rows.Clear();
        DataRow Row = NewRow();
        Row[a.ai.뀻뀴()] = NUMINT_;
        Row[a.ai.꿸끙()] = NUMEST_;
        Row[a.ai.꿸뀙()] = TIPLAY_;
        Row[a.ai.뀌끵()] = OCULTA_;
        // int.MaxValue matches the column's MaxLength, so XMLLAY_ is not shortened here.
        Row[a.ai.뀲꿹()] = FuncionesComunes.Left(XMLLAY_, int.MaxValue);
        Rows.Add(Row);
    }

    public override void SetProperty(DataRow r)
    {
        try {
            if(r == null) r = Rows[0];
            NUMINT_ = FuncionesComunes.NNInt32(r[a.ai.뀻뀴()]);
            NUMEST_ = FuncionesComunes.NNInt16(r[a.ai.꿸끙()]);
            TIPLAY_ = FuncionesComunes.NNInt16(r[a.ai.꿸뀙()]);
            OCULTA_ = FuncionesComunes.NNInt16(r[a.ai.뀌끵()]);
            XMLLAY_ = FuncionesComunes.NNString(r[a.ai.뀲꿹()]);
        } catch (Exception) {
        }
    }

    public DETESTILOSIMPRESION(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }

    private void Nueva()
    {
        TableName = a.ai.뀲뀻();

        DataColumn Col = Columns.Add(a.ai.뀻뀴(), Type.GetType(a.ai.끮끥()));
        Col.Caption = a.ai.끣끣();
        Col.AllowDBNull = false;
        // Unlike the other tables, this tag is added right after its column is created, before the
        // remaining columns exist. It goes through a Columns lookup, which returns the same column
        // as Col.
        Columns[a.ai.뀻뀴()].ExtendedProperties.Add(a.ai.뀂뀰(), a.ai.뀲끮());

        Col = Columns.Add(a.ai.꿸끙(), Type.GetType(a.ai.뀧끕()));
        Col.Caption = a.ai.뀲뀟();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.꿸뀙(), Type.GetType(a.ai.뀧끕()));
        Col.Caption = a.ai.뀲꿿();
        Col.AllowDBNull = false;

        Col = Columns.Add(a.ai.뀌끵(), Type.GetType(a.ai.뀧끕()));
        Col.Caption = a.ai.뀌뀜();

        Col = Columns.Add(a.ai.뀲꿹(), Type.GetType(a.ai.뀟끦()));
        Col.Caption = a.ai.뀲뀧();
        // A MaxLength of int.MaxValue lets strings of any length through this DataColumn's length
        // check.
        Col.MaxLength = int.MaxValue;
        XMLLAY_ = a.ai.끣();

        DataColumn[] pk = new DataColumn[1];
        pk[0] = Columns[a.ai.뀻뀴()];
        PrimaryKey = pk;

        // NUMEST_ and TIPLAY_ get different keys, and both store the NUMERO_ column-name text as
        // the value.
        Columns[a.ai.꿸끙()].ExtendedProperties.Add(a.ai.뀲뀾(), a.ai.뀀());
        Columns[a.ai.꿸뀙()].ExtendedProperties.Add(a.ai.뀲뀨(), a.ai.뀀());

    }
}

#pragma warning restore 1591
