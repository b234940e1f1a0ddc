/*
 * Maps one record to a one-row DataTable: an Int32 NUMINT key, an article code, two Int16
 * references and three decimal quantities. Nueva, called from the constructor, builds the schema,
 * makes NUMINT the only key and sets CODART_ to VACIO. SetTable writes the properties into a fresh
 * single row. SetProperty reads a row's columns back into the properties.
 */
using Comunes;
using System;
using System.Data;
using static SylaVel.Connection;
using SylaVel.Properties;
namespace SylaVel
{
    public class COLECTOR_DE_STOCK : Tabla
    {
        
        public System.Int32 NUMINT_ { get; set; }
        public System.String CODART_ { get; set; }
        public System.Int16 DEPOSI_ { get; set; }
        public System.Int16 USUARI_ { get; set; }
        public System.Decimal STKFIS_ { get; set; }
        public System.Decimal STKREL_ { get; set; }
        public System.Decimal DIFERE_ { get; set; }
        
        public override void SetTable()
        {
            this.Rows.Clear();

            // Only CODART is a string here, passed through Left with the same 20 as its MaxLength.
            // The three decimals are written as given, and the class never computes DIFERE_ from
            // STKFIS_ and STKREL_, so the caller must set all three.
            DataRow r = this.NewRow();
            r[Cadenas.NUMINT()] = this.NUMINT_;
            r[Cadenas.CODART()] = FuncionesComunes.Left(this.CODART_, 20);
            r[Cadenas.DEPOSI()] = this.DEPOSI_;
            r[Cadenas.USUARI()] = this.USUARI_;
            r[Cadenas.STKFIS()] = this.STKFIS_;
            r[Cadenas.STKREL()] = this.STKREL_;
            r[Cadenas.DIFERE()] = this.DIFERE_;
            this.Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // With a null argument, the first row is read. If a column read throws, the catch
                // hides it, and for example NUMINT_ and CODART_ may already be updated while the
                // decimals keep their old values.
                if (r == null) r = this.Rows[0];
                this.NUMINT_ = FuncionesComunes.NNInt32(r[Cadenas.NUMINT()]);
                this.CODART_ = FuncionesComunes.NNString(r[Cadenas.CODART()]);
                this.DEPOSI_ = FuncionesComunes.NNInt16(r[Cadenas.DEPOSI()]);
                this.USUARI_ = FuncionesComunes.NNInt16(r[Cadenas.USUARI()]);
                this.STKFIS_ = FuncionesComunes.NNDecimal(r[Cadenas.STKFIS()]);
                this.STKREL_ = FuncionesComunes.NNDecimal(r[Cadenas.STKREL()]);
                this.DIFERE_ = FuncionesComunes.NNDecimal(r[Cadenas.DIFERE()]);
            }
            catch (Exception) { }
        }
        public COLECTOR_DE_STOCK(Entorno ENr) : base(ENr)
        {
            this.Nueva();
        }

        private void Nueva()
        {
            this.TableName = TablaEstandar.COLECTOR_DE_STOCK;
            DataColumn DC;

            DC = this.Columns.Add(Cadenas.NUMINT(), Type.GetType(Tipos.Int32));
            DC.Caption = Leyenda.numint;
            // NUMINT, CODART, DEPOSI and USUARI reject DBNull. The three decimal columns allow it,
            // though SetTable always writes a number, so they are zero when not set.
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.CODART(), Type.GetType(Tipos.String));
            DC.Caption = Leyenda.codBarras;
            DC.MaxLength = 20;
            this.CODART_ = Cadenas.VACIO();
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.DEPOSI(), Type.GetType(Tipos.Int16));
            DC.Caption = Leyenda.deposito;
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.USUARI(), Type.GetType(Tipos.Int16));
            DC.Caption = Leyenda.usuarios;
            DC.AllowDBNull = false;

            DC = this.Columns.Add(Cadenas.STKFIS(), Type.GetType(Tipos.Decimal));
            DC.Caption = Leyenda.stockFisico;

            DC = this.Columns.Add(Cadenas.STKREL(), Type.GetType(Tipos.Decimal));
            DC.Caption = Leyenda.stockReal;

            DC = this.Columns.Add(Cadenas.DIFERE(), Type.GetType(Tipos.Decimal));
            DC.Caption = Leyenda.diferencia;

            // NUMINT alone is the key, so the same CODART, DEPOSI and USUARI combination may
            // appear under different NUMINT values.
            this.PrimaryKey = new DataColumn[] { this.Columns[Cadenas.NUMINT()] };
            
            // Three columns are tagged with metadata pairs under Cadenas.Padre(),
            // Cadenas.TablaDeposito() and Cadenas.TablaUsuario(), whose values are column names.
            // This class does not read them.
            this.Columns[Cadenas.CODART()].ExtendedProperties.Add(Cadenas.Padre(), Cadenas.CODIGO());

            this.Columns[Cadenas.DEPOSI()].ExtendedProperties.Add(Cadenas.TablaDeposito(), Cadenas.NUMERO());

            this.Columns[Cadenas.USUARI()].ExtendedProperties.Add(Cadenas.TablaUsuario(), Cadenas.NUMERO());
        }
    }
}
