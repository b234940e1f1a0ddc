/*
 * Copies one eight-column record (numbers, text of several lengths and a date) between typed
 * properties and a one-row DataTable. Nueva, run from the constructor, defines the schema and sets
 * the four string properties to VACIO. SetTable replaces the table's contents with one row built
 * from the properties, and SetProperty copies a row's columns back. Schema and property types must
 * match, because each column is created with the same type as its property.
 */
using Comunes;
using System;
using System.Data;
using static SylaVel.Connection;
using SylaVel.Properties;
namespace SylaVel
{
    public class CHOFERES : Tabla
    {
        
        public System.Int16 NUMERO_ { get; set; }
        public System.String DNI_ { get; set; }
        public System.String NOMBRE_ { get; set; }
        public System.String DOMICI_ { get; set; }
        public System.DateTime FECNAC_ { get; set; }
        public System.Int16 VEHDEF_ { get; set; }
        public System.Int16 LEGAJO_ { get; set; }
        public System.String MAIL_ { get; set; }
        
        public override void SetTable()
        {
            this.Rows.Clear();

            // Left is called with 20, 40, 250 and 50, which equal the MaxLength of DNI, NOMBRE,
            // DOMICI and MAIL. If a limit changes in Nueva, the matching number here must change
            // too, or the assignment can throw ArgumentException.
            DataRow r = this.NewRow();
            r[Cadenas.NUMERO()] = this.NUMERO_;
            r[Cadenas.DNI()] = FuncionesComunes.Left(this.DNI_, 20);
            r[Cadenas.NOMBRE()] = FuncionesComunes.Left(this.NOMBRE_, 40);
            r[Cadenas.DOMICI()] = FuncionesComunes.Left(this.DOMICI_, 250);
            // Nueva does not initialise FECNAC_. If a caller never sets it, the row receives
            // default(DateTime), not DBNull.
            r[Cadenas.FECNAC()] = this.FECNAC_;
            r[Cadenas.VEHDEF()] = this.VEHDEF_;
            r[Cadenas.LEGAJO()] = this.LEGAJO_;
            r[Cadenas.MAIL()] = FuncionesComunes.Left(this.MAIL_, 50);
            this.Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // The try covers all eight reads. If, for example, reading FECNAC throws, then
                // NUMERO_, DNI_, NOMBRE_ and DOMICI_ already hold the new row's values, while
                // VEHDEF_, LEGAJO_ and MAIL_ keep the old ones.
                if (r == null) r = this.Rows[0];
                this.NUMERO_ = FuncionesComunes.NNInt16(r[Cadenas.NUMERO()]);
                this.DNI_ = FuncionesComunes.NNString(r[Cadenas.DNI()]);
                this.NOMBRE_ = FuncionesComunes.NNString(r[Cadenas.NOMBRE()]);
                this.DOMICI_ = FuncionesComunes.NNString(r[Cadenas.DOMICI()]);
                this.FECNAC_ = FuncionesComunes.NNDateTime(r[Cadenas.FECNAC()]);
                this.VEHDEF_ = FuncionesComunes.NNInt16(r[Cadenas.VEHDEF()]);
                this.LEGAJO_ = FuncionesComunes.NNInt16(r[Cadenas.LEGAJO()]);
                this.MAIL_ = FuncionesComunes.NNString(r[Cadenas.MAIL()]);
            }
            catch (Exception) { }
        }
        public CHOFERES(Entorno ENr) : base(ENr)
        {
            this.Nueva();
        }

        private void Nueva()
        {
            this.TableName = TablaEstandar.CHOFERES;
            DataColumn DC;

            DC = this.Columns.Add(Cadenas.NUMERO(), Type.GetType(Tipos.Int16));
            DC.Caption = Leyenda.numero;
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.DNI(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.DNI;
            DC.MaxLength = 20;
            this.DNI_ = Cadenas.VACIO();
            // DNI and LEGAJO reject DBNull but are not part of the key, so two records may share
            // them. LEGAJO is Int16, which limits it to 32767.
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.NOMBRE(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.nombre;
            DC.MaxLength = 40;
            this.NOMBRE_ = Cadenas.VACIO();

            DC = this.Columns.Add(Cadenas.DOMICI(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.domicilio;
            DC.MaxLength = 250;
            this.DOMICI_ = Cadenas.VACIO();

            DC = this.Columns.Add(Cadenas.FECNAC(), Type.GetType(Tipos.DateTime));
            DC.Caption = Leyenda.fecnac;

            DC = this.Columns.Add(Cadenas.VEHDEF(), Type.GetType(Tipos.Int16));
            DC.Caption = Leyenda.vehiculo;

            DC = this.Columns.Add(Cadenas.LEGAJO(), Type.GetType(Tipos.Int16));
            DC.Caption = Leyenda.legajo;
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.MAIL(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.eMail;
            DC.MaxLength = 50;
            this.MAIL_ = Cadenas.VACIO();

            // Only NUMERO is the primary key.
            this.PrimaryKey = new DataColumn[] { this.Columns[Cadenas.NUMERO()] };
        }
    }
}
