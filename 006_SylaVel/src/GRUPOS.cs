/*
 * Holds one numbered, named record as a two-column table keyed on the NUMERO_ column. The
 * constructor builds the schema. SetTable copies the two properties into a single fresh row, and
 * SetProperty copies a row back, using Rows[0] when it is given null.
 */
using Comunes;
using System;
using System.Data;

public class GRUPOS : SylaVel.Tabla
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
        // Cutting the value to 40 characters matches the column's MaxLength, so the assignment
        // does not throw on a longer name.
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
    public GRUPOS(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = a.ai.끅뀐();
        DataColumn C = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.뀧끕()));
        C.Caption = a.ai.뀧끗();
        C.AllowDBNull = false;
        C = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
        C.Caption = a.ai.뀧끨();
        C.MaxLength =40;
        NOMBRE_ = a.ai.끣();
        C.AllowDBNull=false;
        DataColumn[] CK=new DataColumn[1];
        CK[0]=Columns[a.ai.뀀()];
        this.PrimaryKey=CK;
    }
}
