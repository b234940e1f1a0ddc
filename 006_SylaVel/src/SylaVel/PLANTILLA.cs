/*
 * Mirrors a two-field PLANTILLA record, a short number and a name, between properties and a table
 * row keyed on the number. Nueva, run once from the constructor, defines both columns as
 * non-nullable. SetTable and SetProperty copy the values in each direction.
 */
namespace SylaVel
{
    using Comunes;
    using System;
    using System.Data;

    public class PLANTILLA : Tabla
    {
        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }

        public override void SetTable() 
        {
            Rows.Clear();
            DataRow dr = NewRow();
            dr[XPLANTILLA.Numero]     = NUMERO_;
            // 40 equals the Nombre column's MaxLength in Nueva, and the two must change together.
            dr[XPLANTILLA.Nombre]     = FuncionesComunes.Left(NOMBRE_, 40);
            Rows.Add(dr);
        }
    
        public override void SetProperty(DataRow r) 
        {
            try {
                // Null reads the first row; if there is none, the exception is absorbed and both
                // properties keep their values.
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[XPLANTILLA.Numero]);
                NOMBRE_ = FuncionesComunes.NNString(r[XPLANTILLA.Nombre]);
            } catch(Exception) {
                }
            }

        public PLANTILLA(Entorno ENr) : base(ENr) { Nueva(); }

        private void Nueva() 
        {
            TableName = XPLANTILLA.TABLA;
            DataColumn c;

            c           = Columns.Add( XPLANTILLA.Numero, System.Type.GetType(ET.TDATA_SHORT)); 
            c.Caption   = XPLANTILLA.NumeroCaption;
            c.AllowDBNull= false;

            c           = Columns.Add( XPLANTILLA.Nombre,System.Type.GetType(ET.TSTR)); 
            c.Caption   = XPLANTILLA.NombreCaption;
            c.MaxLength = 40;
            NOMBRE_     = TSTR;
            c.AllowDBNull= false;

            PrimaryKey = new DataColumn[] { Columns[XPLANTILLA.Numero] };
            }
        }
}
