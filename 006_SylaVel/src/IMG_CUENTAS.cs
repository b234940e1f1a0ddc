/*
 * Pairs a CUENTA_ number with an IMAGEN_ number in a single-row table keyed on both. Construction
 * defines the two non-null columns and tags each one, and SetTable and SetProperty copy the pair
 * in and out.
 */
using Comunes;
using System;
using System.Data;

public class IMG_CUENTAS : SylaVel.Tabla
{
    public Int32 CUENTA_
    {get;set;}
    public Int32 IMAGEN_
    {get;set;}
    public override void SetTable()
    {
        Rows.Clear();
        DataRow R = NewRow();
        R[a.ai.끆꿼()] = CUENTA_;
        R[a.ai.끄끟()] = IMAGEN_;
        Rows.Add(R);
    }
    public override void SetProperty(DataRow r)
    {
        try
        {
           // Null means the first held row. If there is none, the indexer throws and the catch
           // leaves both properties as they were.
           if (r == null) r = Rows[0];
            CUENTA_=FuncionesComunes.NNInt32(r[a.ai.끆꿼()]);
            IMAGEN_=FuncionesComunes.NNInt32(r[a.ai.끄끟()]);
        }
        catch (Exception)
        {
        }
    }
    public IMG_CUENTAS(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = a.ai.끠끌();
        DataColumn C = Columns.Add(a.ai.끆꿼(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.끆끊();
        C.AllowDBNull = false;
        C = Columns.Add(a.ai.끄끟(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.끄뀳();
        C.AllowDBNull=false;
        DataColumn[] CK=new DataColumn[2];
        CK[0]=Columns[a.ai.끆꿼()];
        CK[1]=Columns[a.ai.끄끟()];
        this.PrimaryKey=CK;
            Columns[a.ai.끆꿼()].ExtendedProperties.Add(a.ai.뀣뀢(), a.ai.뀻뀴());
            // The IMAGEN_ column gets the same extended-property entry here as in the other
            // image-link tables.
            Columns[a.ai.끄끟()].ExtendedProperties.Add(a.ai.끠끞(), a.ai.뀀());
    }
}
