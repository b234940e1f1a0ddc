/*
 * Holds one PLANCUOTAS record as seven typed properties and mirrors it to a table row keyed on the
 * Numero column. Nueva, run by the constructor, defines the columns. SetTable writes the
 * properties into a fresh row, and SetProperty reads a row back into the properties, or the first
 * row when it is given null.
 */
namespace SylaVel
{
    using Comunes;
    using System;
    using System.Data;

    public class PLANCUOTAS : Tabla
    {
        public int NUMINT_ { get; set; }
        public int ASIENT_ { get; set; }
        public decimal TOTAL_ { get; set; }
        public decimal ENTREG_ { get; set; }
        public short CUOTAS_ { get; set; }
        public decimal TASINT_ { get; set; }
        public string OBSERV_ { get; set; }

        public override void SetTable() 
        {
            // Clearing first keeps the table at one row, so the new row cannot clash with an
            // existing row on the Numero key.
            Rows.Clear();
            DataRow dr = NewRow();
            dr[XPLANCUOTAS.Numero]     = NUMINT_;
            dr[XPLANCUOTAS.Asiento]    = ASIENT_;
            dr[XPLANCUOTAS.Total]      = TOTAL_;
            dr[XPLANCUOTAS.Entrega]    = ENTREG_;
            dr[XPLANCUOTAS.Cuotas]     = CUOTAS_;
            dr[XPLANCUOTAS.Intereses]  = TASINT_;
            // 250 matches the Leyenda column's MaxLength set in Nueva, and the two must change
            // together.
            dr[XPLANCUOTAS.Leyenda]    = FuncionesComunes.Left(OBSERV_, 250);
            Rows.Add(dr);
        }
    
        public override void SetProperty(DataRow r) 
        {
            try {
                // Null means Rows[0] is read; an empty table makes that throw, and the catch
                // leaves all properties unchanged. A failure part-way leaves the earlier
                // properties updated and the later ones as they were.
                if (r == null) r = Rows[0];
                NUMINT_ = FuncionesComunes.NNInt32(r[XPLANCUOTAS.Numero]);
                ASIENT_ = FuncionesComunes.NNInt32(r[XPLANCUOTAS.Asiento]);
                TOTAL_  = FuncionesComunes.NNDecimal(r[XPLANCUOTAS.Total]);
                ENTREG_ = FuncionesComunes.NNDecimal(r[XPLANCUOTAS.Entrega]);
                CUOTAS_ = FuncionesComunes.NNInt16(r[XPLANCUOTAS.Cuotas]);
                TASINT_ = FuncionesComunes.NNDecimal(r[XPLANCUOTAS.Intereses]);
                OBSERV_ = FuncionesComunes.NNString(r[XPLANCUOTAS.Leyenda]);
            } catch(Exception) {
                }
            }
        
        public PLANCUOTAS(Entorno ENr) : base(ENr) { Nueva(); }        
        private void Nueva() 
        {
            TableName = XPLANCUOTAS.TABLA;
            DataColumn c;

            c               = Columns.Add( XPLANCUOTAS.Numero,System.Type.GetType(ET.TDATA_INTEGER)); 
            c.Caption       = XPLANCUOTAS.NumeroCaption;
            c.AllowDBNull   = false;
            // The key column is tagged LLAVE with the inherited MsgAuxi value, looked up by name
            // right after the column is added.
            Columns[XPLANCUOTAS.Numero].ExtendedProperties.Add(LLAVE, MsgAuxi);

            c               = Columns.Add( XPLANCUOTAS.Asiento,System.Type.GetType(ET.TDATA_INTEGER)); 
            c.Caption       = XPLANCUOTAS.AsientoCaption;
            c.AllowDBNull   = false;

            c               = Columns.Add( XPLANCUOTAS.Total,System.Type.GetType(ET.TDEC)); 
            c.Caption       = XPLANCUOTAS.TotalCaption;

            c               = Columns.Add( XPLANCUOTAS.Entrega,System.Type.GetType(ET.TDEC)); 
            c.Caption       = XPLANCUOTAS.EntregaCaption;

            c               = Columns.Add( XPLANCUOTAS.Cuotas,System.Type.GetType(ET.TSHORT)); 
            c.Caption       = XPLANCUOTAS.CuotasCaption;

            c               = Columns.Add( XPLANCUOTAS.Intereses,System.Type.GetType(ET.TDEC)); 
            c.Caption       = XPLANCUOTAS.InteresesCaption;

            c               = Columns.Add( XPLANCUOTAS.Leyenda,System.Type.GetType(ET.TSTR)); 
            c.Caption       = XPLANCUOTAS.LeyendaCaption;
            c.MaxLength     = 250;
            OBSERV_         = TSTR;

            // Setting the key also forces Numero to be unique and non-nullable across the rows
            // held.
            PrimaryKey      = new DataColumn[] { Columns[XPLANCUOTAS.Numero] };

            // Asiento gets an XMSGEMERGEN tag whose value is its own column name.
            Columns[XPLANCUOTAS.Asiento].ExtendedProperties.Add(Tabla.XMSGEMERGEN, XPLANCUOTAS.Asiento);
            }
        }
}
