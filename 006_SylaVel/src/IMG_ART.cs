/*
 * Links a CODART_ string to an Int32 IMAGEN_ value, one pair per row, under a two-column key. The
 * constructor builds the schema, and SetTable and SetProperty move the pair between the properties
 * and a single row.
 */
using Comunes;
using System;
using System.Data;

public class IMG_ART : SylaVel.Tabla
{
    public string CODART_
    {get;set;}
    public Int32 IMAGEN_
    {get;set;}
    public override void SetTable()
    {
        Rows.Clear();
        DataRow R = NewRow();
        // CODART_ is cut to its 20-character limit. IMAGEN_ here is an Int32, not the byte array
        // it is in IMAGENES.
        R[a.ai.뀭뀚()] = FuncionesComunes.Left(CODART_, 20);
        R[a.ai.끄끟()] = IMAGEN_;
        Rows.Add(R);
    }
    public override void SetProperty(DataRow r)
    {
        try
        {
           if (r == null) r = Rows[0];
            CODART_=FuncionesComunes.NNString(r[a.ai.뀭뀚()]);
            IMAGEN_=FuncionesComunes.NNInt32(r[a.ai.끄끟()]);
        }
        catch (Exception)
        {
        }
    }
    public IMG_ART(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = a.ai.끠끄();
        DataColumn C = Columns.Add(a.ai.뀭뀚(), Type.GetType(a.ai.뀟끦()));
        C.Caption = a.ai.뀨뀂();
        C.MaxLength =20;
        CODART_ = a.ai.끣();
        C.AllowDBNull=false;
        C = Columns.Add(a.ai.끄끟(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.끄뀳();
        C.AllowDBNull=false;
        // Both columns form the key, so one code can link many IMAGEN_ values, but a repeated pair
        // is rejected.
        DataColumn[] CK=new DataColumn[2];
        CK[0]=Columns[a.ai.뀭뀚()];
        CK[1]=Columns[a.ai.끄끟()];
        this.PrimaryKey=CK;
            Columns[a.ai.뀭뀚()].ExtendedProperties.Add(a.ai.뀣끯(), a.ai.뀃());
            Columns[a.ai.끄끟()].ExtendedProperties.Add(a.ai.끠끞(), a.ai.뀀());
    }
}
