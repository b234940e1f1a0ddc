/*
 * Moves one record of the Ind.EQUIXMODELO table between five properties and a row, keyed on GRUPO_
 * plus MODELO_. The constructor runs Nueva, which builds the columns and tags MODELO_ and PLANTI_.
 * SetTable then stores the properties as the table's only row, and SetProperty reads a given row,
 * or the first one, back.
 */
using System;
using Comunes;
using System.Data;

namespace SylaVel
{
    public class EQUIXMODELO : Tabla
    {
        public Int32 GRUPO_ { get; set; }
        public Int32 MODELO_ { get; set; }
        public Single CANTID_ { get; set; }
        public String DESCRI_ { get; set; }
        public Int16 PLANTI_ { get; set; }

        public override void SetTable()
        {
            Rows.Clear();
            DataRow row = this.NewRow();
            row[Ind.GRUPO_.ToString()] = this.GRUPO_;
            row[Ind.MODELO_.ToString()] = this.MODELO_;
            // CANTID_ is a Single and is stored as it is. Only DESCRI_ goes through Left, with the
            // 250 of its MaxLength.
            row[Ind.CANTID_.ToString()] = this.CANTID_;
            row[Ind.DESCRI_.ToString()] = FuncionesComunes.Left(this.DESCRI_, 250);
            row[Ind.PLANTI_.ToString()] = this.PLANTI_;
            this.Rows.Add(row);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // Without a row to read, the exception is caught and the properties stay as they
                // were, or partly updated if the failure came midway.
                if (r == null) r = this.Rows[0];
                GRUPO_ = FuncionesComunes.NNInt32(r[Ind.GRUPO_.ToString()]);
                MODELO_ = FuncionesComunes.NNInt32(r[Ind.MODELO_.ToString()]);
                CANTID_ = FuncionesComunes.NNSingle(r[Ind.CANTID_.ToString()]);
                DESCRI_ = FuncionesComunes.NNString(r[Ind.DESCRI_.ToString()]);
                PLANTI_ = FuncionesComunes.NNInt16(r[Ind.PLANTI_.ToString()]);
            }
            catch (Exception)
            {
                return;
            }
        }

        public EQUIXMODELO(Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        void Nueva()
        {
            this.TableName = Ind.EQUIXMODELO.ToString();

            DataColumn column = Columns.Add(Ind.GRUPO_.ToString(), Type.GetType(Tip.Int32.ToString()));
            column.Caption = "Grupo";
            column.AllowDBNull = false;

            column = Columns.Add(Ind.MODELO_.ToString(), Type.GetType(Tip.Int32.ToString()));
            column.Caption = "Modelo";
            column.AllowDBNull = false;

            column = Columns.Add(Ind.CANTID_.ToString(), Type.GetType(Tip.Single.ToString()));
            column.Caption = "Cantidad";

            column = Columns.Add(Ind.DESCRI_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Descripcion";
            column.MaxLength = 250;
            this.DESCRI_ = String.Empty;

            column = Columns.Add(Ind.PLANTI_.ToString(), Type.GetType(Tip.Int16.ToString()));
            column.Caption = "Planilla I.T.";

            // A pair such as GRUPO_ 4 with MODELO_ 9 may occur only once, but MODELO_ 9 may recur
            // under other groups.
            DataColumn[] columns = new DataColumn[2];
            columns[0] = Columns[Ind.GRUPO_.ToString()];
            columns[1] = Columns[Ind.MODELO_.ToString()];
            PrimaryKey = columns;

            // Both tags carry the value NUMERO_, which is not a column of this table, so it names
            // a column defined elsewhere.
            this.Columns[Ind.MODELO_.ToString()].ExtendedProperties.Add(Tdr.Child__.ToString(), Ind.NUMERO_.ToString());
            this.Columns[Ind.PLANTI_.ToString()].ExtendedProperties.Add(Tdr.Parent.ToString(), Ind.NUMERO_.ToString());
        }
    }
}
