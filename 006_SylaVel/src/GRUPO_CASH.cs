/*
 * Has the same shape as GRUPOS under another table name: a numbered, named record whose properties
 * round-trip through a single-row table via SetTable and SetProperty.
 */
using Comunes;
using System;
using System.Data;

public class GRUPO_CASH : SylaVel.Tabla
{
    public Int16 NUMERO_
    {get;set;}
    public string NOMBRE_
    {get;set;}
    public override void SetTable()
    {
        Rows.Clear();
        DataRow R = NewRow();
        R[a.ai.뀀()] = NUMERO_;
        R[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 40);
        Rows.Add(R);
    }
    public override void SetProperty(DataRow r)
    {
        try
        {
           if (r == null) r = Rows[0];
            NUMERO_=FuncionesComunes.NNInt16(r[a.ai.뀀()]);
            NOMBRE_=FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
        }
        catch (Exception)
        {
        }
    }
    public GRUPO_CASH(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = a.ai.끅끨();
        DataColumn C = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.뀧끕()));
        C.Caption = a.ai.뀧끗();
        C.AllowDBNull = false;
        C = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
        C.Caption = a.ai.뀧끨();
        // This name column keeps the default that allows DBNull, so only the number column is
        // required.
        C.MaxLength =40;
        NOMBRE_ = a.ai.끣();
        DataColumn[] CK=new DataColumn[1];
        CK[0]=Columns[a.ai.뀀()];
        // Setting the key makes the number column unique, and because SetTable clears the table
        // first, its one row never collides.
        this.PrimaryKey=CK;
    }
}
