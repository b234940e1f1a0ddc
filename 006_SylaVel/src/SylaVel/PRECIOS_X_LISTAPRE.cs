/*
 * Mirrors one PRECIOS_X_LISTAPRE record of ten typed values between properties and a table row.
 * The table's key is made of three columns: Lista, Codart and Fecvig. The constructor runs Nueva
 * to define the columns and to tag Codart and Lista with extended properties. SetTable clears the
 * table and writes the properties into one fresh row. SetProperty copies a given row back into the
 * properties, or the first row when it is given null.
 */
namespace SylaVel
{
    using Comunes;
    using System;
    using System.Data;

    public class PRECIOS_X_LISTAPRE : Tabla
    {
        public short LISTA_ { get; set; }
        public string CODART_ { get; set; }
        public decimal PRECIO_ { get; set; }
        public decimal COMISI_ { get; set; }
        public decimal MAXBON_ { get; set; }
        public DateTime FECVIG_ { get; set; }
        public string STRBON_ { get; set; }
        public decimal BONIFI_ { get; set; }
        public string STRUTI_ { get; set; }
        public decimal PORUTI_ { get; set; }

        public override void SetTable() 
        {
            // Clearing first keeps exactly one row, so the new row cannot collide on the
            // three-column key.
            Rows.Clear();
            DataRow dr = NewRow();
            dr[XPRECIOS_X_LISTA_PRE.Lista]    = LISTA_;
            // 20 is the MaxLength of Codart, and also of Strbon and Struti below, as set in Nueva.
            dr[XPRECIOS_X_LISTA_PRE.Codart]   = FuncionesComunes.Left(CODART_, 20); 
            dr[XPRECIOS_X_LISTA_PRE.Precio]   = PRECIO_; 
            dr[XPRECIOS_X_LISTA_PRE.Comisio]  = COMISI_;
            dr[XPRECIOS_X_LISTA_PRE.Maxbon]   = MAXBON_;
            // FECVIG_ is part of the key and its column disallows null; an unset DateTime goes in
            // as DateTime.MinValue rather than DBNull.
            dr[XPRECIOS_X_LISTA_PRE.Fecvig]   = FECVIG_;
            dr[XPRECIOS_X_LISTA_PRE.Strbon]   = FuncionesComunes.Left(STRBON_, 20); 
            dr[XPRECIOS_X_LISTA_PRE.Bonific]  = BONIFI_;
            dr[XPRECIOS_X_LISTA_PRE.Struti]   = FuncionesComunes.Left(STRUTI_, 20); 
            dr[XPRECIOS_X_LISTA_PRE.Poruti]   = PORUTI_;
            Rows.Add(dr);
        }
        
        public override void SetProperty(DataRow r) 
        {
            try {
                // A null row means Rows[0] is read; an empty table makes that throw, and the catch
                // leaves all ten properties untouched. A failure later in the list leaves a mix of
                // new and old values.
                if (r == null) r = Rows[0];
                LISTA_  = FuncionesComunes.NNInt16(r[XPRECIOS_X_LISTA_PRE.Lista]);
                CODART_ = FuncionesComunes.NNString(r[XPRECIOS_X_LISTA_PRE.Codart]);
                PRECIO_ = FuncionesComunes.NNDecimal(r[XPRECIOS_X_LISTA_PRE.Precio]);
                COMISI_ = FuncionesComunes.NNDecimal(r[XPRECIOS_X_LISTA_PRE.Comisio]);
                MAXBON_ = FuncionesComunes.NNDecimal(r[XPRECIOS_X_LISTA_PRE.Maxbon]);
                FECVIG_ = FuncionesComunes.NNDateTime(r[XPRECIOS_X_LISTA_PRE.Fecvig]);
                STRBON_ = FuncionesComunes.NNString(r[XPRECIOS_X_LISTA_PRE.Strbon]);
                BONIFI_ = FuncionesComunes.NNDecimal(r[XPRECIOS_X_LISTA_PRE.Bonific]);
                STRUTI_ = FuncionesComunes.NNString(r[XPRECIOS_X_LISTA_PRE.Struti]);
                PORUTI_ = FuncionesComunes.NNDecimal(r[XPRECIOS_X_LISTA_PRE.Poruti]);
            } catch(Exception) {
                }
            }
    
        
        public PRECIOS_X_LISTAPRE(Entorno ENr) : base(ENr) { Nueva(); }

        private void Nueva() 
        {
            TableName = XPRECIOS_X_LISTA_PRE.TABLA;
            DataColumn c;

            // Lista, Codart and Fecvig each disallow null, matching their role in the composite
            // key defined below.
            c           = Columns.Add( XPRECIOS_X_LISTA_PRE.Lista,System.Type.GetType(ET.TDATA_SHORT)); 
            c.Caption   = XPRECIOS_X_LISTA_PRE.ListaCaption;
            c.AllowDBNull= false;

            c           = Columns.Add( XPRECIOS_X_LISTA_PRE.Codart,System.Type.GetType(ET.TSTR)); 
            c.Caption   = XPRECIOS_X_LISTA_PRE.CodartCaption;
            c.MaxLength = 20;
            CODART_     = TSTR;
            c.AllowDBNull= false;

            c           = Columns.Add( XPRECIOS_X_LISTA_PRE.Precio,System.Type.GetType(ET.TDEC)); 
            c.Caption   = XPRECIOS_X_LISTA_PRE.PrecioCaption;

            c           = Columns.Add( XPRECIOS_X_LISTA_PRE.Comisio,System.Type.GetType(ET.TDEC)); 
            c.Caption   = XPRECIOS_X_LISTA_PRE.ComisioCaption;

            c           = Columns.Add( XPRECIOS_X_LISTA_PRE.Maxbon,System.Type.GetType(ET.TDEC)); 
            c.Caption   = XPRECIOS_X_LISTA_PRE.MaxbonCaption;

            c           = Columns.Add( XPRECIOS_X_LISTA_PRE.Fecvig,System.Type.GetType(ET.TDATETIME)); 
            c.Caption   = XPRECIOS_X_LISTA_PRE.FecvigCaption;
            c.AllowDBNull= false;

            c           = Columns.Add( XPRECIOS_X_LISTA_PRE.Strbon,System.Type.GetType(ET.TSTR)); 
            c.Caption   = XPRECIOS_X_LISTA_PRE.StrbonCaption;
            c.MaxLength = 20;
            STRBON_     = TSTR;

            c           = Columns.Add( XPRECIOS_X_LISTA_PRE.Bonific,System.Type.GetType(ET.TDEC)); 
            c.Caption   = XPRECIOS_X_LISTA_PRE.BonificCaption;

            c           = Columns.Add( XPRECIOS_X_LISTA_PRE.Struti,System.Type.GetType(ET.TSTR)); 
            c.Caption   = XPRECIOS_X_LISTA_PRE.StrutiCaption;
            c.MaxLength = 20;
            STRUTI_     = TSTR;

            c           = Columns.Add( XPRECIOS_X_LISTA_PRE.Poruti,System.Type.GetType(ET.TDEC)); 
            c.Caption   = XPRECIOS_X_LISTA_PRE.PorutiCaption;

            // Key example: list 1 with article code X on two different dates gives two distinct
            // keys, so both rows may exist. The same list, code and date twice breaks the
            // constraint. Only the full triple must be unique.
            PrimaryKey  = new DataColumn[] {
                Columns[XPRECIOS_X_LISTA_PRE.Lista],
                Columns[XPRECIOS_X_LISTA_PRE.Codart],
                Columns[XPRECIOS_X_LISTA_PRE.Fecvig] };

            // Both tags take XPLANTRAN constants as values: Codigo for Codart under FORMAT, and
            // Numero for Lista under LLAVE.
            Columns[XPRECIOS_X_LISTA_PRE.Codart].ExtendedProperties.Add(FORMAT, XPLANTRAN.Codigo); 
            Columns[XPRECIOS_X_LISTA_PRE.Lista].ExtendedProperties.Add(Tabla.LLAVE, XPLANTRAN.Numero);
            }
        }
}
