/*
 * Represents one parent-child pairing with a decimal quantity. Nueva defines the three columns and
 * a two-column key. SetTable replaces every row with one built from PADRE_, HIJO_ and CANTID_, and
 * SetProperty reads a row back into them.
 */
using Comunes;
using System;
using System.Data;

public class GRUPO_ART : SylaVel.Tabla
{
    public string PADRE_
    {get;set;}
    public string HIJO_
    {get;set;}
    public decimal CANTID_
    {get;set;}
    public override void SetTable()
    {
        Rows.Clear();
        DataRow R = NewRow();
        R[a.ai.뀌끪()] = FuncionesComunes.Left(PADRE_, 20);
        R[a.ai.끅끕()] = FuncionesComunes.Left(HIJO_, 20);
        R[a.ai.끣뀋()] = CANTID_;
        Rows.Add(R);
    }
    /// <summary>
    /// Any exception is swallowed, such as a null argument on an empty table making Rows[0] throw,
    /// so properties not yet read keep their earlier values.
    /// </summary>
    public override void SetProperty(DataRow r)
    {
        try
        {
           if (r == null) r = Rows[0];
            PADRE_=FuncionesComunes.NNString(r[a.ai.뀌끪()]);
            HIJO_=FuncionesComunes.NNString(r[a.ai.끅끕()]);
            CANTID_=FuncionesComunes.NNDecimal(r[a.ai.끣뀋()]);
        }
        catch (Exception)
        {
        }
    }
    public GRUPO_ART(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = a.ai.끅끵();
        DataColumn C = Columns.Add(a.ai.뀌끪(), Type.GetType(a.ai.뀟끦()));
        C.Caption = a.ai.뀌뀓();
        C.MaxLength =20;
        PADRE_ = a.ai.끣();
        C.AllowDBNull=false;
        C = Columns.Add(a.ai.끅끕(), Type.GetType(a.ai.뀟끦()));
        C.Caption = a.ai.끅끗();
        C.MaxLength =20;
        HIJO_ = a.ai.끣();
        C.AllowDBNull=false;
        C = Columns.Add(a.ai.끣뀋(), Type.GetType(a.ai.뀻끬()));
        C.Caption = a.ai.끣끪();
        // The key is the pair, so one parent may list many children and one child many parents,
        // but the same pair can appear only once.
        DataColumn[] CK=new DataColumn[2];
        CK[0]=Columns[a.ai.뀌끪()];
        CK[1]=Columns[a.ai.끅끕()];
        this.PrimaryKey=CK;
            Columns[a.ai.끅끕()].ExtendedProperties.Add(a.ai.뀣끯(), a.ai.뀃());
            Columns[a.ai.뀌끪()].ExtendedProperties.Add(a.ai.뀣끯(), a.ai.뀃());
    }
}
