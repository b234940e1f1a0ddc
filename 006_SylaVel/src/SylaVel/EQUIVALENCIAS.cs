/*
 * Converts one record of the Ind.EQUIVALENCIAS table between six properties and a row. The table
 * is keyed on the pair IDGRUP_ plus CODIGO_, so one code may appear in many groups but only once
 * in each. SetTable writes the properties as the only row, passing strings to Left with the column
 * MaxLength values. SetProperty reads a given row, or the first stored one, back. Nueva must have
 * built the columns before either is used, which the constructor ensures.
 */
using System;
using Comunes;
using System.Data;

namespace SylaVel
{
    public class EQUIVALENCIAS : Tabla
    {
        public Int32 IDGRUP_ { get; set; }
        public String CODIGO_ { get; set; }
        public String DESCRI_ { get; set; }
        public Int16 ORDEN_ { get; set; }
        public String NOMGRU_ { get; set; }
        public String MARCA_ { get; set; }

        public override void SetTable()
        {
            Rows.Clear();
            DataRow row = this.NewRow();
            row[Ind.IDGRUP_.ToString()] = this.IDGRUP_;
            // The lengths passed to Left match Nueva: 20 for CODIGO_, 250 for DESCRI_ and NOMGRU_,
            // and 40 for MARCA_.
            row[Ind.CODIGO_.ToString()] = FuncionesComunes.Left(this.CODIGO_, 20);
            row[Ind.DESCRI_.ToString()] = FuncionesComunes.Left(this.DESCRI_, 250);
            row[Ind.ORDEN_.ToString()] = this.ORDEN_;
            row[Ind.NOMGRU_.ToString()] = FuncionesComunes.Left(this.NOMGRU_, 250);
            row[Ind.MARCA_.ToString()] = FuncionesComunes.Left(this.MARCA_, 40);
            this.Rows.Add(row);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // An empty table or a failing conversion ends the copy without error, and fields
                // read before it stay updated.
                if (r == null) r = this.Rows[0];
                IDGRUP_ = FuncionesComunes.NNInt32(r[Ind.IDGRUP_.ToString()]);
                CODIGO_ = FuncionesComunes.NNString(r[Ind.CODIGO_.ToString()]);
                DESCRI_ = FuncionesComunes.NNString(r[Ind.DESCRI_.ToString()]);
                ORDEN_ = FuncionesComunes.NNInt16(r[Ind.ORDEN_.ToString()]);
                NOMGRU_ = FuncionesComunes.NNString(r[Ind.NOMGRU_.ToString()]);
                MARCA_ = FuncionesComunes.NNString(r[Ind.MARCA_.ToString()]);
            }
            catch (Exception)
            {
                return;
            }
        }

        public EQUIVALENCIAS(Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        void Nueva()
        {
            this.TableName = Ind.EQUIVALENCIAS.ToString();

            DataColumn column = Columns.Add(Ind.IDGRUP_.ToString(), Type.GetType(Tip.Int32.ToString()));
            column.Caption = "Identif. Grupo";
            column.AllowDBNull = false;

            column = Columns.Add(Ind.CODIGO_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Cod. Articulo";
            column.MaxLength = 20;
            this.CODIGO_ = String.Empty;
            column.AllowDBNull = false;

            column = Columns.Add(Ind.DESCRI_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Descripcion";
            column.MaxLength = 250;
            this.DESCRI_ = String.Empty;

            // The ORDEN_ column accepts DBNull, but the property is an Int16, so SetTable always
            // writes a number, 0 when unset.
            column = Columns.Add(Ind.ORDEN_.ToString(), Type.GetType(Tip.Int16.ToString()));
            column.Caption = "Orden";

            column = Columns.Add(Ind.NOMGRU_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Nom. Grupo";
            column.MaxLength = 250;
            this.NOMGRU_ = String.Empty;

            column = Columns.Add(Ind.MARCA_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Marca";
            column.MaxLength = 40;
            this.MARCA_ = String.Empty;

            // For example, rows (5, "A1") and (6, "A1") can coexist, but a second (5, "A1") breaks
            // the key.
            DataColumn[] columns = new DataColumn[2];
            columns[0] = Columns[Ind.IDGRUP_.ToString()];
            columns[1] = Columns[Ind.CODIGO_.ToString()];
            PrimaryKey = columns;
        }
    }
}
