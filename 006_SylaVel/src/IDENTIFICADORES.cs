/*
 * Carries a numbered, named entry with two further Int16 fields, VALIDA_ and CODIVA_. Construction
 * defines four columns and the key, and the two methods copy values between the properties and a
 * single row.
 */
using Comunes;
using System;
using System.Data;

public class IDENTIFICADORES : SylaVel.Tabla
{
    public Int16 NUMERO_
    {get;set;}
    public string NOMBRE_
    {get;set;}
    public Int16 VALIDA_
    {get;set;}
    public Int16 CODIVA_
    {get;set;}
    public override void SetTable()
    {
        Rows.Clear();
        DataRow R = NewRow();
        R[a.ai.뀀()] = NUMERO_;
        R[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 40);
        // VALIDA_ and CODIVA_ are written without truncation or checks. Their columns accept
        // DBNull, but SetTable always writes the Int16 value, so a row built here never holds null
        // in them.
        R[a.ai.끠뀟()] = VALIDA_;
        R[a.ai.끠꿿()] = CODIVA_;
        Rows.Add(R);
    }
    public override void SetProperty(DataRow r)
    {
        try
        {
           if (r == null) r = Rows[0];
            NUMERO_=FuncionesComunes.NNInt16(r[a.ai.뀀()]);
            NOMBRE_=FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
            VALIDA_=FuncionesComunes.NNInt16(r[a.ai.끠뀟()]);
            CODIVA_=FuncionesComunes.NNInt16(r[a.ai.끠꿿()]);
        }
        catch (Exception)
        {
        }
    }
    public IDENTIFICADORES(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = a.ai.끠뀧();
        DataColumn C = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.뀧끕()));
        C.Caption = a.ai.뀧끗();
        C.AllowDBNull = false;
        C = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
        C.Caption = a.ai.뀧끨();
        C.MaxLength =40;
        NOMBRE_ = a.ai.끣();
        C.AllowDBNull=false;
        C = Columns.Add(a.ai.끠뀟(), Type.GetType(a.ai.뀧끕()));
        C.Caption = a.ai.끠뀾();
        C = Columns.Add(a.ai.끠꿿(), Type.GetType(a.ai.뀧끕()));
        C.Caption = a.ai.끠뀨();
        // Only the number forms the key, so two entries may share a name.
        DataColumn[] CK=new DataColumn[1];
        CK[0]=Columns[a.ai.뀀()];
        this.PrimaryKey=CK;
    }
}
