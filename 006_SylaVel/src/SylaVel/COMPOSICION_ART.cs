/*
 * Maps one record linking an article code, an Int16 NUMPRO and an input code, with a quantity, two
 * flags, a percentage and a formula string, between typed properties and a one-row DataTable.
 * Nueva, from the constructor, defines the columns, sets the three string properties to VACIO and
 * makes a three-column composite primary key. SetTable rebuilds the single row from the
 * properties. SetProperty copies a row back.
 */
using Comunes;
using System;
using System.Data;
using static SylaVel.Connection;
using SylaVel.Properties;
namespace SylaVel
{
    public class COMPOSICION_ART : Tabla
    {
        
        public System.String CODART_ { get; set; }
        public System.Int16 NUMPRO_ { get; set; }
        public System.String CODINS_ { get; set; }
        public System.Decimal CANTID_ { get; set; }
        public System.Boolean OPCION_ { get; set; }
        public System.Decimal PORCEN_ { get; set; }
        public System.String FORMUL_ { get; set; }
        public System.Boolean SUMPRE_ { get; set; }
        
        public override void SetTable()
        {
            this.Rows.Clear();

            // CODART, CODINS and FORMUL go through Left with 20, 20 and 250, the same as their
            // MaxLength. The decimals and flags are written unchanged.
            DataRow r = this.NewRow();
            r[Cadenas.CODART()] = FuncionesComunes.Left(this.CODART_, 20);
            r[Cadenas.NUMPRO()] = this.NUMPRO_;
            r[Cadenas.CODINS()] = FuncionesComunes.Left(this.CODINS_, 20);
            r[Cadenas.CANTID()] = this.CANTID_;
            r[Cadenas.OPCION()] = this.OPCION_;
            // PORCEN_ and FORMUL_ are only stored. Nothing in this class applies the percentage or
            // evaluates the formula, and no value here is derived from another.
            r[Cadenas.PORCEN()] = this.PORCEN_;
            r[Cadenas.FORMUL()] = FuncionesComunes.Left(this.FORMUL_, 250);
            r[Cadenas.SUMPRE()] = this.SUMPRE_;
            this.Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // A null row means Rows[0]. Exceptions are swallowed, so a failure partway, for
                // example at PORCEN, leaves CODART_ through OPCION_ updated and the rest
                // unchanged.
                if (r == null) r = this.Rows[0];
                this.CODART_ = FuncionesComunes.NNString(r[Cadenas.CODART()]);
                this.NUMPRO_ = FuncionesComunes.NNInt16(r[Cadenas.NUMPRO()]);
                this.CODINS_ = FuncionesComunes.NNString(r[Cadenas.CODINS()]);
                this.CANTID_ = FuncionesComunes.NNDecimal(r[Cadenas.CANTID()]);
                this.OPCION_ = FuncionesComunes.NNBoolean(r[Cadenas.OPCION()]);
                this.PORCEN_ = FuncionesComunes.NNDecimal(r[Cadenas.PORCEN()]);
                this.FORMUL_ = FuncionesComunes.NNString(r[Cadenas.FORMUL()]);
                this.SUMPRE_ = FuncionesComunes.NNBoolean(r[Cadenas.SUMPRE()]);
            }
            catch (Exception) { }
        }
        public COMPOSICION_ART(Entorno ENr) : base(ENr)
        {
            this.Nueva();
        }

        private void Nueva()
        {
            this.TableName = TablaEstandar.COMPOSICION_ART;
            DataColumn DC;

            DC = this.Columns.Add(Cadenas.CODART(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.codBarras;
            DC.MaxLength = 20;
            this.CODART_ = Cadenas.VACIO();
            // CODART, NUMPRO and CODINS reject DBNull, which their role as key columns also
            // requires.
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.NUMPRO(), Type.GetType(Tipos.Int16));
            DC.Caption = Leyenda.proceso;
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.CODINS(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.insumo;
            DC.MaxLength = 20;
            this.CODINS_ = Cadenas.VACIO();
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.CANTID(), Type.GetType(Tipos.Decimal));
            DC.Caption = Leyenda.cantidad;

            DC = this.Columns.Add(Cadenas.OPCION(), Type.GetType(Tipos.Boolean));
            DC.Caption = Leyenda.opcion;

            DC = this.Columns.Add(Cadenas.PORCEN(), Type.GetType(Tipos.Decimal));
            DC.Caption = Leyenda.porcentaje;

            DC = this.Columns.Add(Cadenas.FORMUL(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.formula;
            DC.MaxLength = 250;
            this.FORMUL_ = Cadenas.VACIO();

            DC = this.Columns.Add(Cadenas.SUMPRE(), Type.GetType(Tipos.Boolean));
            DC.Caption = Leyenda.suma;

            // The key is the triple (CODART, NUMPRO, CODINS). For example, ("A", 1, "X") and ("A",
            // 2, "X") can coexist, but a second ("A", 1, "X") would violate the constraint.
            // SetTable only ever holds one row.
            this.PrimaryKey = new DataColumn[] { this.Columns[Cadenas.CODART()], this.Columns[Cadenas.NUMPRO()], this.Columns[Cadenas.CODINS()] };
            
            // CODART and CODINS get the same metadata pair, Cadenas.Padre() pointing to the CODIGO
            // column name. NUMPRO is tagged under Cadenas.TablaProceso(). Nothing in this class
            // reads these entries.
            this.Columns[Cadenas.CODART()].ExtendedProperties.Add(Cadenas.Padre(), Cadenas.CODIGO());

            this.Columns[Cadenas.CODINS()].ExtendedProperties.Add(Cadenas.Padre(), Cadenas.CODIGO());

            this.Columns[Cadenas.NUMPRO()].ExtendedProperties.Add(Cadenas.TablaProceso(), Cadenas.NUMERO());
        }
    }
}
