/*
 * Copies one five-column record between typed properties and a one-row DataTable, with the same
 * columns, limits and key as the other single-record tables here. The constructor must run Nueva
 * first, because Nueva builds the schema that SetTable and SetProperty index by name. SetTable
 * writes the properties as the only row. SetProperty reads a given row, or the first row, back
 * into the properties.
 */
using Comunes;
using System;
using System.Data;
using static SylaVel.Connection;
using SylaVel.Properties;
namespace SylaVel
{
    public class CHKRECEPCION : Tabla
    {
        
        public System.Int16 NUMERO_ { get; set; }
        public System.Int16 TIPO_ { get; set; }
        public System.String NOMBRE_ { get; set; }
        public System.Int16 CHEKEA_ { get; set; }
        public System.String DESCRI_ { get; set; }
        
        public override void SetTable()
        {
            this.Rows.Clear();

            // Each call starts from an empty table, so the result is always exactly one row.
            // NOMBRE and DESCRI go through Left with 40 and 250, the same limits as their
            // MaxLength. A longer string would make the assignment throw.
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
                // A null argument falls back to Rows[0]. Any failure, such as an empty table or a
                // missing column, is swallowed. In that case the properties assigned before the
                // failing column change and the rest do not.
                if (r == null) r = this.Rows[0];
                this.NUMERO_ = FuncionesComunes.NNInt16(r[Cadenas.NUMERO()]);
                this.TIPO_ = FuncionesComunes.NNInt16(r[Cadenas.TIPO()]);
                this.NOMBRE_ = FuncionesComunes.NNString(r[Cadenas.NOMBRE()]);
                this.CHEKEA_ = FuncionesComunes.NNInt16(r[Cadenas.CHEKEA()]);
                this.DESCRI_ = FuncionesComunes.NNString(r[Cadenas.DESCRI()]);
            }
            catch (Exception) { }
        }
        public CHKRECEPCION(Entorno ENr) : base(ENr)
        {
            this.Nueva();
        }

        private void Nueva()
        {
            this.TableName = TablaEstandar.CHKRECEPCION;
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

            this.PrimaryKey = new DataColumn[] { this.Columns[Cadenas.NUMERO()] };
            
            // Only the TIPO column gets a metadata entry, keyed by Cadenas.Tabla() with the NUMERO
            // column name as its value. This class never reads it.
            this.Columns[Cadenas.TIPO()].ExtendedProperties.Add(Cadenas.Tabla(), Cadenas.NUMERO());
        }
    }
}
