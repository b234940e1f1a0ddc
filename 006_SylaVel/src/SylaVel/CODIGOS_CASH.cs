/*
 * Keeps one record of a string CODIGO (at most 10 characters, the primary key) and a NOMBRE (at
 * most 40) as a one-row DataTable. Nueva, run by the constructor, defines the columns and sets
 * both properties to VACIO. SetTable and SetProperty copy between the properties and that row.
 */
using Comunes;
using System;
using System.Data;
using static SylaVel.Connection;
using SylaVel.Properties;
namespace SylaVel
{
    public class CODIGOS_CASH : Tabla
    {
        
        public System.String CODIGO_ { get; set; }
        public System.String NOMBRE_ { get; set; }
        
        public override void SetTable()
        {
            this.Rows.Clear();

            // The key here is a string. Left with 10 keeps the same limit as MaxLength, and two
            // codes that differ only after that many characters would share a key once shortened
            // by Left.
            DataRow r = this.NewRow();
            r[Cadenas.CODIGO()] = FuncionesComunes.Left(this.CODIGO_, 10);
            r[Cadenas.NOMBRE()] = FuncionesComunes.Left(this.NOMBRE_, 40);
            this.Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // A null argument means the first row. Any exception, including one from an empty
                // table, is swallowed without changing the remaining properties.
                if (r == null) r = this.Rows[0];
                this.CODIGO_ = FuncionesComunes.NNString(r[Cadenas.CODIGO()]);
                this.NOMBRE_ = FuncionesComunes.NNString(r[Cadenas.NOMBRE()]);
            }
            catch (Exception) { }
        }
        public CODIGOS_CASH(Entorno ENr) : base(ENr)
        {
            this.Nueva();
        }

        private void Nueva()
        {
            this.TableName = TablaEstandar.CODIGOS_CASH;
            DataColumn DC;

            DC = this.Columns.Add(Cadenas.CODIGO(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.codBarras;
            DC.MaxLength = 10;
            this.CODIGO_ = Cadenas.VACIO();
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.NOMBRE(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.nombre;
            DC.MaxLength = 40;
            this.NOMBRE_ = Cadenas.VACIO();

            this.PrimaryKey = new DataColumn[] { this.Columns[Cadenas.CODIGO()] };
        }
    }
}
