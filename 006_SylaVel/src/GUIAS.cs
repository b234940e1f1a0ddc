/*
 * Maps one record of seventeen fields to and from a table keyed on NUMERO_. Nueva builds the
 * columns in the order the properties are declared. SetTable clears the table and writes one row,
 * cutting the three strings to their limits. SetProperty reads each column back through the
 * FuncionesComunes NN helper that matches the property's type. Six columns carry extended
 * properties, added after the key is set.
 */
using Comunes;
using System;
using System.Data;

public class GUIAS : SylaVel.Tabla
{
    public Int32 NUMERO_
    {get;set;}
    public Int32 CUENTA_
    {get;set;}
    public Int32 REMITO_
    {get;set;}
    public Int32 FACTUR_
    {get;set;}
    public Int32 TRANSP_
    {get;set;}
    public Int16 VEHICU_
    {get;set;}
    public Int16 CHOFER_
    {get;set;}
    public DateTime FECCAR_
    {get;set;}
    public string DESCRI_
    {get;set;}
    public Int32 BULTOS_
    {get;set;}
    public decimal KILOS_
    {get;set;}
    public string DESPAG_
    {get;set;}
    public string ENVASE_
    {get;set;}
    public decimal MONTO_
    {get;set;}
    public Int32 NUMRUT_
    {get;set;}
    public Int16 ORIGEN_
    {get;set;}
    public Int32 DESTIN_
    {get;set;}
    /// <summary>
    /// Each call discards any rows already held, whether loaded or from an earlier call, so
    /// afterwards the table holds only this record. The numbers, the date and the decimals are
    /// written as they stand, with no range check.
    /// </summary>
    public override void SetTable()
    {
        Rows.Clear();
        DataRow R = NewRow();
        R[a.ai.뀀()] = NUMERO_;
        R[a.ai.끆꿼()] = CUENTA_;
        R[a.ai.끅끓()] = REMITO_;
        R[a.ai.뀪뀦()] = FACTUR_;
        R[a.ai.끌끃()] = TRANSP_;
        R[a.ai.끅뀓()] = VEHICU_;
        R[a.ai.뀤꿶()] = CHOFER_;
        R[a.ai.끄끎()] = FECCAR_;
        // For example, a 1,500-character DESCRI_ stores only its first 1,024 characters, the
        // column's MaxLength, so the assignment does not throw.
        R[a.ai.뀨끦()] = FuncionesComunes.Left(DESCRI_, 1024);
        R[a.ai.끆뀵()] = BULTOS_;
        R[a.ai.꿼끗()] = KILOS_;
        R[a.ai.끅끁()] = FuncionesComunes.Left(DESPAG_, 40);
        R[a.ai.끅뀞()] = FuncionesComunes.Left(ENVASE_, 40);
        R[a.ai.뀤뀾()] = MONTO_;
        R[a.ai.끅뀉()] = NUMRUT_;
        R[a.ai.끄뀨()] = ORIGEN_;
        R[a.ai.꿸뀄()] = DESTIN_;
        Rows.Add(R);
    }
    /// <summary>
    /// Reads the columns in order. If a conversion throws partway, the catch keeps the values
    /// already set and leaves the rest as they were, with no signal to the caller. Passing null
    /// reads the first held row, which throws on an empty table, and that exception is swallowed
    /// too.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try
        {
           if (r == null) r = Rows[0];
            NUMERO_=FuncionesComunes.NNInt32(r[a.ai.뀀()]);
            CUENTA_=FuncionesComunes.NNInt32(r[a.ai.끆꿼()]);
            REMITO_=FuncionesComunes.NNInt32(r[a.ai.끅끓()]);
            FACTUR_=FuncionesComunes.NNInt32(r[a.ai.뀪뀦()]);
            TRANSP_=FuncionesComunes.NNInt32(r[a.ai.끌끃()]);
            // VEHICU_, CHOFER_ and ORIGEN_ are Int16 while the other whole numbers are Int32, so
            // each is read with the matching NN helper.
            VEHICU_=FuncionesComunes.NNInt16(r[a.ai.끅뀓()]);
            CHOFER_=FuncionesComunes.NNInt16(r[a.ai.뀤꿶()]);
            FECCAR_=FuncionesComunes.NNDateTime(r[a.ai.끄끎()]);
            DESCRI_=FuncionesComunes.NNString(r[a.ai.뀨끦()]);
            BULTOS_=FuncionesComunes.NNInt32(r[a.ai.끆뀵()]);
            KILOS_=FuncionesComunes.NNDecimal(r[a.ai.꿼끗()]);
            DESPAG_=FuncionesComunes.NNString(r[a.ai.끅끁()]);
            ENVASE_=FuncionesComunes.NNString(r[a.ai.끅뀞()]);
            MONTO_=FuncionesComunes.NNDecimal(r[a.ai.뀤뀾()]);
            NUMRUT_=FuncionesComunes.NNInt32(r[a.ai.끅뀉()]);
            ORIGEN_=FuncionesComunes.NNInt16(r[a.ai.끄뀨()]);
            DESTIN_=FuncionesComunes.NNInt32(r[a.ai.꿸뀄()]);
        }
        catch (Exception)
        {
        }
    }
    public GUIAS(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = a.ai.끅꿾();
        DataColumn C = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.뀧끗();
        // Only the number column is marked non-null; every other column accepts DBNull.
        C.AllowDBNull = false;
        C = Columns.Add(a.ai.끆꿼(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.끆끊();
        C = Columns.Add(a.ai.끅끓(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.끅뀜();
        C = Columns.Add(a.ai.뀪뀦(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.뀪뀘();
        C = Columns.Add(a.ai.끌끃(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.끌꿷();
        C = Columns.Add(a.ai.끅뀓(), Type.GetType(a.ai.뀧끕()));
        C.Caption = a.ai.끅끈();
        C = Columns.Add(a.ai.뀤꿶(), Type.GetType(a.ai.뀧끕()));
        C.Caption = a.ai.뀤뀴();
        C = Columns.Add(a.ai.끄끎(), Type.GetType(a.ai.뀾끴()));
        C.Caption = a.ai.끄뀊();
        C = Columns.Add(a.ai.뀨끦(), Type.GetType(a.ai.뀟끦()));
        C.Caption = a.ai.뀨뀣();
        C.MaxLength =1024;
        // DESCRI_ gets its starting value here, as DESPAG_ and ENVASE_ do below. The numeric and
        // date properties keep their type defaults, such as 0 and DateTime.MinValue, until they
        // are set.
        DESCRI_ = a.ai.끣();
        C = Columns.Add(a.ai.끆뀵(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.끅끧();
        C = Columns.Add(a.ai.꿼끗(), Type.GetType(a.ai.뀻끬()));
        C.Caption = a.ai.꿼끙();
        C = Columns.Add(a.ai.끅끁(), Type.GetType(a.ai.뀟끦()));
        C.Caption = a.ai.끅끙();
        C.MaxLength =40;
        DESPAG_ = a.ai.끣();
        C = Columns.Add(a.ai.끅뀞(), Type.GetType(a.ai.뀟끦()));
        C.Caption = a.ai.끅뀙();
        C.MaxLength =40;
        ENVASE_ = a.ai.끣();
        C = Columns.Add(a.ai.뀤뀾(), Type.GetType(a.ai.뀻끬()));
        C.Caption = a.ai.뀤끞();
        C = Columns.Add(a.ai.끅뀉(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.끠꿹();
        C = Columns.Add(a.ai.끄뀨(), Type.GetType(a.ai.뀧끕()));
        C.Caption = a.ai.끄끌();
        C = Columns.Add(a.ai.꿸뀄(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.꿸꿷();
        DataColumn[] CK=new DataColumn[1];
        CK[0]=Columns[a.ai.뀀()];
        this.PrimaryKey=CK;
            // These six entries each add a key and value to a column's ExtendedProperties. Adding
            // the same key twice to one column would throw, but Nueva runs only once per instance,
            // from the constructor.
            Columns[a.ai.뀤꿶()].ExtendedProperties.Add(a.ai.뀤뀋(), a.ai.뀀());
            Columns[a.ai.끆꿼()].ExtendedProperties.Add(a.ai.뀣뀢(), a.ai.뀻뀴());
            Columns[a.ai.끄뀨()].ExtendedProperties.Add(a.ai.뀣끢(), a.ai.뀀());
            Columns[a.ai.끅뀉()].ExtendedProperties.Add(a.ai.끠뀻(), a.ai.뀀());
            Columns[a.ai.끌끃()].ExtendedProperties.Add(a.ai.뀤뀎(), a.ai.끆꿼());
            Columns[a.ai.끅뀓()].ExtendedProperties.Add(a.ai.끠끮(), a.ai.뀀());
    }
}
