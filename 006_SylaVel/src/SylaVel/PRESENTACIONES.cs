/*
 * Mirrors a PRESENTACIONES record, a short number and a name, between two properties and a table
 * row keyed on the number. The constructor builds both non-nullable columns through Nueva.
 * SetTable writes the properties into one fresh row, and SetProperty reads a row back into them,
 * or the first row when it is given null.
 */
namespace SylaVel
{
    using Comunes;
    using System;
    using System.Data;

    public class PRESENTACIONES : Tabla
    {
        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }

        public override void SetTable() 
        {
            Rows.Clear();
            DataRow dr = NewRow();
            dr[XPRESENTACIONES.Numero]     = NUMERO_;
            // 40 matches the Nombre column's MaxLength set in Nueva, and the two must change
            // together.
            dr[XPRESENTACIONES.Nombre]     = FuncionesComunes.Left(NOMBRE_, 40);
            Rows.Add(dr);
        }
    
        public override void SetProperty(DataRow r) 
        {
            try {
                // With no rows, Rows[0] throws and the catch leaves both properties as they were.
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[XPRESENTACIONES.Numero]);
                NOMBRE_ = FuncionesComunes.NNString(r[XPRESENTACIONES.Nombre]);
            } catch(Exception) {
                }
            }
        
        public PRESENTACIONES(Entorno ENr) : base(ENr) { Nueva(); }

        private void Nueva() 
        {
            TableName = XPRESENTACIONES.TABLA;
            DataColumn c;

            c           = Columns.Add( XPRESENTACIONES.Numero, System.Type.GetType(ET.TDATA_SHORT)); 
            c.Caption   = XPRESENTACIONES.NumeroCaption;
            c.AllowDBNull= false;

            c           = Columns.Add( XPRESENTACIONES.Nombre,System.Type.GetType(ET.TSTR)); 
            c.Caption   = XPRESENTACIONES.NombreCaption;
            c.MaxLength = 40;
            NOMBRE_     = TSTR;
            c.AllowDBNull= false;

            PrimaryKey = new DataColumn[] { Columns[XPRESENTACIONES.Numero] };
            }
        }
}
