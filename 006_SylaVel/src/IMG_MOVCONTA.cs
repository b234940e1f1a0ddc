/*
 * Stores one CONTA_ and IMAGEN_ pair as the only row of a table whose key is the pair. Nueva must
 * run before SetTable so that the columns the row indexer names exist, and the constructor ensures
 * it does.
 */
using Comunes;
using System;
using System.Data;

public class IMG_MOVCONTA : SylaVel.Tabla
{
    public Int32 CONTA_
    {get;set;}
    public Int32 IMAGEN_
    {get;set;}
    public override void SetTable()
    {
        // Clearing first keeps the table at one row, so Rows.Add cannot hit a duplicate key left
        // by an earlier call.
        Rows.Clear();
        DataRow R = NewRow();
        R[a.ai.끠꿸()] = CONTA_;
        R[a.ai.끄끟()] = IMAGEN_;
        Rows.Add(R);
    }
    public override void SetProperty(DataRow r)
    {
        try
        {
           if (r == null) r = Rows[0];
            CONTA_=FuncionesComunes.NNInt32(r[a.ai.끠꿸()]);
            IMAGEN_=FuncionesComunes.NNInt32(r[a.ai.끄끟()]);
        }
        catch (Exception)
        {
        }
    }
    public IMG_MOVCONTA(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = a.ai.끠뀲();
        DataColumn C = Columns.Add(a.ai.끠꿸(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.끠뀒();
        C.AllowDBNull = false;
        C = Columns.Add(a.ai.끄끟(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.끄뀳();
        C.AllowDBNull=false;
        DataColumn[] CK=new DataColumn[2];
        CK[0]=Columns[a.ai.끠꿸()];
        CK[1]=Columns[a.ai.끄끟()];
        this.PrimaryKey=CK;
            // The CONTA_ column's extended property differs from the IMAGEN_ column's, which
            // matches the one used by the other link tables.
            Columns[a.ai.끠꿸()].ExtendedProperties.Add(a.ai.끆뀫(), a.ai.뀣뀶());
            Columns[a.ai.끄끟()].ExtendedProperties.Add(a.ai.끠끞(), a.ai.뀀());
    }
}
