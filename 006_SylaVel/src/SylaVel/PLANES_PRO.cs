/*
 * Mirrors one PLANES_PRO record between five typed properties and a table row keyed on the Numero
 * column. The constructor builds the columns through Nueva. SetTable replaces the rows with one
 * row built from the properties. SetProperty copies a given row back into the properties, or the
 * first row when it is given null.
 */
namespace SylaVel
{
    using Comunes;
    using System;
    using System.Data;

    public class PLANES_PRO : Tabla
    {
        public int NUMERO_ { get; set; }
        public DateTime FECHA_ { get; set; }
        public short ESTADO_ { get; set; }
        public short RESPON_ { get; set; }
        public string OBSERV_ { get; set; }

        public override void SetTable() 
        {
            Rows.Clear();
            DataRow dr = NewRow();
            dr[XPLANPRO.Numero]      = NUMERO_;
            // FECHA_ is a DateTime, so an unset value goes in as DateTime.MinValue rather than
            // DBNull.
            dr[XPLANPRO.Fecha]       = FECHA_;
            dr[XPLANPRO.Estado]      = ESTADO_;
            dr[XPLANPRO.Responsable] = RESPON_;
            dr[XPLANPRO.Observacion] = FuncionesComunes.Left(OBSERV_, 250);
            Rows.Add(dr); 
        }
        
        public override void SetProperty(DataRow r) 
        {
            try {
                // On an empty table Rows[0] throws, and the empty catch leaves the properties as
                // they were.
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt32(r[XPLANPRO.Numero]);
                FECHA_  = FuncionesComunes.NNDateTime(r[XPLANPRO.Fecha]);
                ESTADO_ = FuncionesComunes.NNInt16(r[XPLANPRO.Estado]);
                RESPON_ = FuncionesComunes.NNInt16(r[XPLANPRO.Responsable]);
                OBSERV_ = FuncionesComunes.NNString(r[XPLANPRO.Observacion]);
            } catch(Exception) {
                }
            }
        
        public PLANES_PRO(Entorno ENr) : base(ENr) { Nueva(); }

        private void Nueva() 
        {
            TableName = XPLANPRO.TABLA;
            DataColumn c;

            c           = Columns.Add( XPLANPRO.Numero, System.Type.GetType(ET.TDATA_INTEGER)); 
            c.Caption   = XPLANPRO.NumeroCaption;
            c.AllowDBNull= false;

            c           = Columns.Add( XPLANPRO.Fecha,System.Type.GetType(ET.TDATETIME)); 
            c.Caption   = XPLANPRO.FechaCaption;

            c           = Columns.Add( XPLANPRO.Estado,System.Type.GetType(ET.TSHORT)); 
            c.Caption   = XPLANPRO.EstadoCaption;

            c           = Columns.Add( XPLANPRO.Responsable,System.Type.GetType(ET.TSHORT)); 
            c.Caption   = XPLANPRO.ResponsableCaption;
            
            c               = Columns.Add( XPLANPRO.Observacion,System.Type.GetType(ET.TSTR)); 
            c.Caption       = XPLANPRO.ObservacionCaption;
            c.MaxLength     = 250;
            // OBSERV_ is seeded from the inherited TSTR, and SetTable passes it through Left with
            // the same 250 as this MaxLength.
            OBSERV_         = TSTR;


            PrimaryKey = new DataColumn[] { Columns[XPLANPRO.Numero] };
            }
        }
}
