/*
 * Moves a single five-column record between typed properties and a one-row DataTable. The
 * constructor calls Nueva, which names the table, defines the columns, captions and length limits,
 * makes NUMERO the primary key and sets both string properties to VACIO. To write, a caller sets
 * the properties and calls SetTable, which rebuilds the table as exactly one row. To read, a
 * caller fills the table and calls SetProperty, which copies a row back into the properties.
 */
using Comunes;
using System;
using System.Data;
using static SylaVel.Connection;
using SylaVel.Properties;
namespace SylaVel
{
    public class CHKCALIDAD : Tabla
    {
        
        public System.Int16 NUMERO_ { get; set; }
        public System.Int16 TIPO_ { get; set; }
        public System.String NOMBRE_ { get; set; }
        public System.Int16 CHEKEA_ { get; set; }
        public System.String DESCRI_ { get; set; }
        
        public override void SetTable()
        {
            this.Rows.Clear();

            // The lengths passed to Left (40 and 250) are the MaxLength values set in Nueva. A
            // string longer than MaxLength makes the row assignment throw ArgumentException, so
            // the two numbers must change together.
            DataRow r = this.NewRow();
            r[Cadenas.NUMERO()] = this.NUMERO_;
            r[Cadenas.TIPO()] = this.TIPO_;
            r[Cadenas.NOMBRE()] = FuncionesComunes.Left(this.NOMBRE_, 40);
            r[Cadenas.CHEKEA()] = this.CHEKEA_;
            r[Cadenas.DESCRI()] = FuncionesComunes.Left(this.DESCRI_, 250);
            this.Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // If no row is passed, the first row is read. On an empty table this index throws,
                // the catch swallows the exception, and every property keeps its previous value.
                // If a later column fails, the properties assigned before it are already updated.
                if (r == null) r = this.Rows[0];
                this.NUMERO_ = FuncionesComunes.NNInt16(r[Cadenas.NUMERO()]);
                this.TIPO_ = FuncionesComunes.NNInt16(r[Cadenas.TIPO()]);
                this.NOMBRE_ = FuncionesComunes.NNString(r[Cadenas.NOMBRE()]);
                this.CHEKEA_ = FuncionesComunes.NNInt16(r[Cadenas.CHEKEA()]);
                this.DESCRI_ = FuncionesComunes.NNString(r[Cadenas.DESCRI()]);
            }
            catch (Exception) { }
        }
        public CHKCALIDAD(Entorno ENr) : base(ENr)
        {
            this.Nueva();
        }

        private void Nueva()
        {
            this.TableName = TablaEstandar.CHKCALIDAD;
            DataColumn DC;

            DC = this.Columns.Add(Cadenas.NUMERO(), Type.GetType(Tipos.Int16));
            DC.Caption = Leyenda.numero;
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.TIPO(),Type.GetType(Tipos.Int16));
            DC.Caption = Leyenda.codigo;

            DC = this.Columns.Add(Cadenas.NOMBRE(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.nombre;
            DC.MaxLength = 40;
            this.NOMBRE_ = Cadenas.VACIO();

            DC = this.Columns.Add(Cadenas.CHEKEA(), Type.GetType(Tipos.Int16));
            DC.Caption = Leyenda.chekea;

            DC = this.Columns.Add(Cadenas.DESCRI(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.observacion;
            DC.MaxLength = 250;
            this.DESCRI_ = Cadenas.VACIO();

            // Setting PrimaryKey makes NUMERO unique and non-null. Because SetTable clears the
            // table before adding its row, the table never holds two rows at once.
            this.PrimaryKey = new DataColumn[] { this.Columns[Cadenas.NUMERO()] };
            
            // Adds a key/value pair to the TIPO column's ExtendedProperties under Cadenas.Tabla().
            // Nothing in this class reads it.
            this.Columns[Cadenas.TIPO()].ExtendedProperties.Add(Cadenas.Tabla(), Cadenas.NUMERO());
        }
    }
}
