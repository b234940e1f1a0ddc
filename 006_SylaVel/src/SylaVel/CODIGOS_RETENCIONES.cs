/*
 * Holds one record of a string CODIGO (up to 20 characters, the primary key) and a DESCRI (up to
 * 40) in a one-row DataTable. The constructor calls Nueva to create the columns and set both
 * properties to VACIO. Callers then use SetTable to write the properties as the only row, or
 * SetProperty to read a row back.
 */
using Comunes;
using System;
using System.Data;
using static SylaVel.Connection;
using SylaVel.Properties;
namespace SylaVel
{
    public class CODIGOS_RETENCIONES : Tabla
    {
        
        public System.String CODIGO_ { get; set; }
        public System.String DESCRI_ { get; set; }
        
        public override void SetTable()
        {
            this.Rows.Clear();

            // Left uses 20 and 40, the MaxLength of CODIGO and DESCRI. A value past MaxLength
            // would make the assignment throw ArgumentException, so these numbers follow Nueva.
            DataRow r = this.NewRow();
            r[Cadenas.CODIGO()] = FuncionesComunes.Left(this.CODIGO_, 20);
            r[Cadenas.DESCRI()] = FuncionesComunes.Left(this.DESCRI_, 40);
            this.Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // If no row is given, Rows[0] is used. Failures are caught and ignored, so on an
                // empty table both properties keep their earlier values.
                if (r == null) r = this.Rows[0];
                this.CODIGO_ = FuncionesComunes.NNString(r[Cadenas.CODIGO()]);
                this.DESCRI_ = FuncionesComunes.NNString(r[Cadenas.DESCRI()]);
            }
            catch (Exception) { }
        }
        public CODIGOS_RETENCIONES(Entorno ENr) : base(ENr)
        {
            this.Nueva();
        }

        private void Nueva()
        {
            this.TableName = TablaEstandar.CODIGOS_RETENCIONES;
            DataColumn DC;

            DC = this.Columns.Add(Cadenas.CODIGO(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.codBarras;
            DC.MaxLength = 20;
            this.CODIGO_ = Cadenas.VACIO();
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.DESCRI(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.observacion;
            DC.MaxLength = 40;
            this.DESCRI_ = Cadenas.VACIO();

            this.PrimaryKey = new DataColumn[] { this.Columns[Cadenas.CODIGO()] };
        }
    }
}
