/*
 * Holds one pairing of an Int32 NUMTRA with an Int16 NUMCHO as a one-row DataTable. Both columns
 * reject DBNull, and together they form the primary key. The constructor must run Nueva before
 * SetTable or SetProperty, since both index columns by name.
 */
using Comunes;
using System;
using System.Data;
using static SylaVel.Connection;
using SylaVel.Properties;
namespace SylaVel
{
    public class CHOXTRA : Tabla
    {
        
        public System.Int32 NUMTRA_ { get; set; }
        public System.Int16 NUMCHO_ { get; set; }
        
        public override void SetTable()
        {
            this.Rows.Clear();

            DataRow r = this.NewRow();
            r[Cadenas.NUMTRA()] = this.NUMTRA_;
            r[Cadenas.NUMCHO()] = this.NUMCHO_;
            this.Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // With a null row, Rows[0] is used. Exceptions from an empty table or a missing
                // column are swallowed, leaving the properties as they were up to the failure
                // point.
                if (r == null) r = this.Rows[0];
                this.NUMTRA_ = FuncionesComunes.NNInt32(r[Cadenas.NUMTRA()]);
                this.NUMCHO_ = FuncionesComunes.NNInt16(r[Cadenas.NUMCHO()]);
            }
            catch (Exception) { }
        }
        public CHOXTRA(Entorno ENr) : base(ENr)
        {
            this.Nueva();
        }

        private void Nueva()
        {
            this.TableName = TablaEstandar.CHOXTRA;
            DataColumn DC;

            DC = this.Columns.Add(Cadenas.NUMTRA(), Type.GetType(Tipos.Int32));
            DC.Caption = Leyenda.operacion;
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.NUMCHO(), Type.GetType(Tipos.Int16));
            DC.Caption = Leyenda.chofer;
            DC.AllowDBNull = false;

            // Because the key is composite, the same NUMTRA may appear with different NUMCHO
            // values, for example (10, 1) and (10, 2), but (10, 1) twice would break the
            // constraint.
            this.PrimaryKey = new DataColumn[] { this.Columns[Cadenas.NUMTRA()], this.Columns[Cadenas.NUMCHO()] };
            
            // Each column gets its own metadata entry under a different key, Cadenas.TablaChofer()
            // and Cadenas.TablaPadre(). Their values are column names, and this class does not
            // read them.
            this.Columns[Cadenas.NUMCHO()].ExtendedProperties.Add(Cadenas.TablaChofer(), Cadenas.NUMERO());

            this.Columns[Cadenas.NUMTRA()].ExtendedProperties.Add(Cadenas.TablaPadre(), Cadenas.CUENTA());
        }
    }
}
