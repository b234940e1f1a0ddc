/*
 * Stores one CHOFER/USUARIO pair of Int16 values as a one-row DataTable. Nueva, called by the
 * constructor, creates both columns as non-null and together as the primary key.
 */
using Comunes;
using System;
using System.Data;
using static SylaVel.Connection;
using SylaVel.Properties;
namespace SylaVel
{
    public class CHOXUSUARIO : Tabla
    {
        
        public System.Int16 CHOFER_ { get; set; }
        public System.Int16 USUARIO_ { get; set; }
        
        public override void SetTable()
        {
            // Clearing first keeps the table at one row, so the composite key cannot collide
            // within this object.
            this.Rows.Clear();

            DataRow r = this.NewRow();
            r[Cadenas.CHOFER()] = this.CHOFER_;
            r[Cadenas.USUARIO()] = this.USUARIO_;
            this.Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // If no row is passed, this falls back to the first row. Any exception, including
                // one from an empty table, is caught and ignored, and properties assigned before
                // the failure keep their new values.
                if (r == null) r = this.Rows[0];
                this.CHOFER_ = FuncionesComunes.NNInt16(r[Cadenas.CHOFER()]);
                this.USUARIO_ = FuncionesComunes.NNInt16(r[Cadenas.USUARIO()]);
            }
            catch (Exception) { }
        }
        public CHOXUSUARIO(Entorno ENr) : base(ENr)
        {
            this.Nueva();
        }

        private void Nueva()
        {
            this.TableName = TablaEstandar.CHOXUSUARIO;
            DataColumn DC;

            DC = this.Columns.Add(Cadenas.CHOFER(), Type.GetType(Tipos.Int16));
            DC.Caption = Leyenda.chofer;
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.USUARIO(), Type.GetType(Tipos.Int16));
            DC.Caption = Leyenda.usuario;
            DC.AllowDBNull = false;

            // The pair is the key, so one CHOFER may appear with many USUARIO values and the
            // reverse, but not the same pair twice.
            this.PrimaryKey = new DataColumn[] { this.Columns[Cadenas.CHOFER()], this.Columns[Cadenas.USUARIO()] };
            
            // Both columns carry a metadata entry whose value is the NUMERO column name. The keys
            // differ (Cadenas.TablaChofer() and Cadenas.TablaUsuario()), and nothing here consumes
            // them.
            this.Columns[Cadenas.CHOFER()].ExtendedProperties.Add(Cadenas.TablaChofer(), Cadenas.NUMERO());

            this.Columns[Cadenas.USUARIO()].ExtendedProperties.Add(Cadenas.TablaUsuario(), Cadenas.NUMERO());
        }
    }
}
