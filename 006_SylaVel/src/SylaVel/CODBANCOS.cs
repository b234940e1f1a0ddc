/*
 * Maps one nine-column record (an Int16 number, three strings and five Boolean flags) between
 * typed properties and a one-row DataTable. The constructor runs Nueva to build the schema with
 * NUMERO as primary key and to set the three string properties to VACIO. SetTable rebuilds the
 * table from the properties. SetProperty reads a row, or the first row, back into them. The order
 * is constructor, then property assignment, then SetTable; or filling Rows, then SetProperty.
 */
using Comunes;
using System;
using System.Data;
using static SylaVel.Connection;
using SylaVel.Properties;
namespace SylaVel
{
    public class CODBANCOS : Tabla
    {
        
        public System.Int16 NUMERO_ { get; set; }
        public System.String NOMBRE_ { get; set; }
        public System.String SIGNO_ { get; set; }
        public System.String CUENTA_ { get; set; }
        public System.Boolean SISTEM_ { get; set; }
        public System.Boolean AFEIVA_ { get; set; }
        public System.Boolean CONTRA_ { get; set; }
        public System.Boolean PERCEP_ { get; set; }
        public System.Boolean LIBIVA_ { get; set; }
        
        public override void SetTable()
        {
            this.Rows.Clear();

            // Strings pass through Left with 40, 1 and 12, matching the MaxLength values in Nueva.
            // SIGNO holds at most one character, so a two-character value would have to be
            // shortened first or the assignment would throw ArgumentException.
            DataRow r = this.NewRow();
            r[Cadenas.NUMERO()] = this.NUMERO_;
            r[Cadenas.NOMBRE()] = FuncionesComunes.Left(this.NOMBRE_, 40);
            r[Cadenas.SIGNO()] = FuncionesComunes.Left(this.SIGNO_, 1);
            r[Cadenas.CUENTA()] = FuncionesComunes.Left(this.CUENTA_, 12);
            // The five flags are value types, so the row always gets true or false, never DBNull.
            // If a caller never sets them, they are false.
            r[Cadenas.SISTEM()] = this.SISTEM_;
            r[Cadenas.AFEIVA()] = this.AFEIVA_;
            r[Cadenas.CONTRA()] = this.CONTRA_;
            r[Cadenas.PERCEP()] = this.PERCEP_;
            r[Cadenas.LIBIVA()] = this.LIBIVA_;
            this.Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // Reads the properties in column order inside one try. If any read fails, the
                // earlier properties are already overwritten and the later ones keep their values.
                // An empty table with a null argument leaves everything unchanged.
                if (r == null) r = this.Rows[0];
                this.NUMERO_ = FuncionesComunes.NNInt16(r[Cadenas.NUMERO()]);
                this.NOMBRE_ = FuncionesComunes.NNString(r[Cadenas.NOMBRE()]);
                this.SIGNO_ = FuncionesComunes.NNString(r[Cadenas.SIGNO()]);
                this.CUENTA_ = FuncionesComunes.NNString(r[Cadenas.CUENTA()]);
                this.SISTEM_ = FuncionesComunes.NNBoolean(r[Cadenas.SISTEM()]);
                this.AFEIVA_ = FuncionesComunes.NNBoolean(r[Cadenas.AFEIVA()]);
                this.CONTRA_ = FuncionesComunes.NNBoolean(r[Cadenas.CONTRA()]);
                this.PERCEP_ = FuncionesComunes.NNBoolean(r[Cadenas.PERCEP()]);
                this.LIBIVA_ = FuncionesComunes.NNBoolean(r[Cadenas.LIBIVA()]);
            }
            catch (Exception) { }
        }
        public CODBANCOS(Entorno ENr) : base(ENr)
        {
            this.Nueva();
        }

        private void Nueva()
        {
            this.TableName = TablaEstandar.CODBANCOS;
            DataColumn DC;

            DC = this.Columns.Add(Cadenas.NUMERO(), Type.GetType(Tipos.Int16));
            DC.Caption = Leyenda.numero;
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.NOMBRE(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.nombre;
            DC.MaxLength = 40;
            this.NOMBRE_ = Cadenas.VACIO();
            // NOMBRE, SIGNO and CUENTA reject DBNull. Their properties start as VACIO rather than
            // null, so SetTable does not pass a null string by default.
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.SIGNO(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.signo;
            DC.MaxLength = 1;
            this.SIGNO_ = Cadenas.VACIO();
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.CUENTA(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.cuenta;
            DC.MaxLength = 12;
            this.CUENTA_ = Cadenas.VACIO();
            DC.AllowDBNull = false;

            // The Boolean columns allow DBNull in the schema, but values written through SetTable
            // are never null. Rows loaded from elsewhere may still carry DBNull.
            DC = this.Columns.Add(Cadenas.SISTEM(), Type.GetType(Tipos.Boolean));
            DC.Caption = Leyenda.sistemas;

            DC = this.Columns.Add(Cadenas.AFEIVA(), Type.GetType(Tipos.Boolean));
            DC.Caption = Leyenda.afecta_iva;

            DC = this.Columns.Add(Cadenas.CONTRA(), Type.GetType(Tipos.Boolean));
            DC.Caption = Leyenda.contra;

            DC = this.Columns.Add(Cadenas.PERCEP(), Type.GetType(Tipos.Boolean));
            DC.Caption = Leyenda.perceptiones;

            DC = this.Columns.Add(Cadenas.LIBIVA(), Type.GetType(Tipos.Boolean));
            DC.Caption = Leyenda.libro_iva;

            // Only NUMERO is the key, so several records may share the same CUENTA or NOMBRE.
            this.PrimaryKey = new DataColumn[] { this.Columns[Cadenas.NUMERO()] };
            
            // The CUENTA column is tagged under Cadenas.TablaCuenta() with the CUENTA column name
            // as its value. Nothing in this class reads it.
            this.Columns[Cadenas.CUENTA()].ExtendedProperties.Add(Cadenas.TablaCuenta(), Cadenas.CUENTA());
        }
    }
}
