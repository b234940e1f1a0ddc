/*
 * Keeps one NCONTA_ and IMAGEN_ pair as the only row of a table keyed on both. Nueva sets up the
 * two required columns, SetTable writes the pair, and SetProperty reads it back from a given row
 * or from the first one.
 */
using Comunes;
using System;
using System.Data;

public class IMG_MOVNOCONTA : SylaVel.Tabla
{
    public Int32 NCONTA_
    {get;set;}
    public Int32 IMAGEN_
    {get;set;}
    public override void SetTable()
    {
        Rows.Clear();
        DataRow R = NewRow();
        // Neither value is range-checked, so any Int32, including zero or a negative number, is
        // stored as given.
        R[a.ai.끠꿼()] = NCONTA_;
        R[a.ai.끄끟()] = IMAGEN_;
        Rows.Add(R);
    }
    public override void SetProperty(DataRow r)
    {
        try
        {
           if (r == null) r = Rows[0];
            NCONTA_=FuncionesComunes.NNInt32(r[a.ai.끠꿼()]);
            IMAGEN_=FuncionesComunes.NNInt32(r[a.ai.끄끟()]);
        }
        catch (Exception)
        {
        }
    }
    public IMG_MOVNOCONTA(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = a.ai.끠뀪();
        DataColumn C = Columns.Add(a.ai.끠꿼(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.끠끅();
        C.AllowDBNull = false;
        C = Columns.Add(a.ai.끄끟(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.끄뀳();
        C.AllowDBNull=false;
        DataColumn[] CK=new DataColumn[2];
        CK[0]=Columns[a.ai.끠꿼()];
        CK[1]=Columns[a.ai.끄끟()];
        this.PrimaryKey=CK;
            // Here the IMAGEN_ column is tagged before the NCONTA_ column. Each column keeps its
            // own entry, so the order does not change the result.
            Columns[a.ai.끄끟()].ExtendedProperties.Add(a.ai.끠끞(), a.ai.뀀());
            Columns[a.ai.끠꿼()].ExtendedProperties.Add(a.ai.뀲뀗(), a.ai.뀻뀴());
    }
}
