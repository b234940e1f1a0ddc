/*
 * Holds one image record: a numeric key, a type, several strings and the image bytes. Nueva
 * defines nine columns with the key first and tags the key and type columns with extended
 * properties. SetTable writes one row from the properties and SetProperty reads it back; TIPO_ and
 * ORDEN_ are declared as short, the same type as Int16.
 */
using Comunes;
using System;
using System.Data;

public class IMAGENES : SylaVel.Tabla
{
    public Int32 NUMERO_
    {get;set;}
    public short TIPO_
    {get;set;}
    public string NOMBRE_
    {get;set;}
    public string PATORI_
    {get;set;}
    public byte[] IMAGEN_
    {get;set;}
    public Int32 WOOID_
    {get;set;}
    public string ALT_
    {get;set;}
    public string URL_
    {get;set;}
    public short ORDEN_
    {get;set;}
    public override void SetTable()
    {
        Rows.Clear();
        DataRow R = NewRow();
        R[a.ai.뀀()] = NUMERO_;
        R[a.ai.뀻끔()] = TIPO_;
        // Each string is cut to its own column limit: 60 for NOMBRE_, 250 for PATORI_ and URL_,
        // and 100 for ALT_.
        R[a.ai.뀻뀙()] = FuncionesComunes.Left(NOMBRE_, 60);
        R[a.ai.끠끥()] = FuncionesComunes.Left(PATORI_, 250);
        // The byte array goes in with no length limit, since its column sets no MaxLength.
        R[a.ai.끄끟()] = IMAGEN_;
        R[a.ai.끣끎()] = WOOID_;
        R[a.ai.끠뀭()] = FuncionesComunes.Left(ALT_, 100);
        R[a.ai.끮뀜()] = FuncionesComunes.Left(URL_, 250);
        R[a.ai.뀻끙()] = ORDEN_;
        Rows.Add(R);
    }
    public override void SetProperty(DataRow r)
    {
        try
        {
           if (r == null) r = Rows[0];
            NUMERO_=FuncionesComunes.NNInt32(r[a.ai.뀀()]);
            TIPO_=FuncionesComunes.NNInt16(r[a.ai.뀻끔()]);
            NOMBRE_=FuncionesComunes.NNString(r[a.ai.뀻뀙()]);
            PATORI_=FuncionesComunes.NNString(r[a.ai.끠끥()]);
            // NNByte yields the byte[] for IMAGEN_. A throw here stops the copy, leaving IMAGEN_
            // and every later property unchanged.
            IMAGEN_=FuncionesComunes.NNByte(r[a.ai.끄끟()]);
            WOOID_=FuncionesComunes.NNInt32(r[a.ai.끣끎()]);
            ALT_=FuncionesComunes.NNString(r[a.ai.끠뀭()]);
            URL_=FuncionesComunes.NNString(r[a.ai.끮뀜()]);
            ORDEN_=FuncionesComunes.NNInt16(r[a.ai.뀻끙()]);
        }
        catch (Exception)
        {
        }
    }
    public IMAGENES(SylaVel.Entorno ENr) : base(ENr)
    {
        Nueva();
    }
    private void Nueva()
    {
        TableName = a.ai.끠뀂();
        DataColumn C = Columns.Add(a.ai.뀀(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.뀧끗();
        C.AllowDBNull = false;
        // The key column is tagged right after it is created, before the rest of the schema
        // exists, while the type column is tagged only at the end, after the key is set.
        Columns[a.ai.뀀()].ExtendedProperties.Add(a.ai.뀂뀰(), a.ai.끠뀌());
        C = Columns.Add(a.ai.뀻끔(), Type.GetType(a.ai.뀧끕()));
        C.Caption = a.ai.뀾뀕();
        C.AllowDBNull = false;
        C = Columns.Add(a.ai.뀻뀙(), Type.GetType(a.ai.뀟끦()));
        C.Caption = a.ai.뀧끨();
        C.MaxLength =60;
        NOMBRE_ = a.ai.끣();
        C = Columns.Add(a.ai.끠끥(), Type.GetType(a.ai.뀟끦()));
        C.Caption = a.ai.끠끣();
        C.MaxLength =250;
        PATORI_ = a.ai.끣();
        C = Columns.Add(a.ai.끄끟(), Type.GetType(a.ai.뀪()));
        C.Caption = a.ai.끄뀳();
        C = Columns.Add(a.ai.끣끎(), Type.GetType(a.ai.끮끥()));
        C.Caption = a.ai.끣끈();
        C = Columns.Add(a.ai.끠뀭(), Type.GetType(a.ai.뀟끦()));
        C.Caption = a.ai.끠뀣();
        C.MaxLength =100;
        ALT_ = a.ai.끣();
        C = Columns.Add(a.ai.끮뀜(), Type.GetType(a.ai.뀟끦()));
        C.Caption = a.ai.끠끆();
        C.MaxLength =250;
        URL_ = a.ai.끣();
        C = Columns.Add(a.ai.뀻끙(), Type.GetType(a.ai.뀧끕()));
        C.Caption = a.ai.뀌뀉();
        DataColumn[] CK=new DataColumn[1];
        CK[0]=Columns[a.ai.뀀()];
        this.PrimaryKey=CK;
            Columns[a.ai.뀻끔()].ExtendedProperties.Add(a.ai.끠뀤(), a.ai.뀀());
    }
}
