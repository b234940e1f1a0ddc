/*
 * Maps one record of the Ind.ENTRADAEXPORTACIONES table to nine properties and back. Nueva, run by
 * the constructor, builds the columns, blanks the string properties and keys the table on NUMERO_
 * alone; it also gives NUMEXP_ a Tdr.Parent tag that points at NUMERO_. SetTable replaces all rows
 * with one row built from the properties, passing each string through Left with its column's
 * MaxLength. SetProperty loads a given row, or the first stored one, into the properties.
 */
using System;
using Comunes;
using System.Data;

namespace SylaVel
{
    public partial class ENTRADAEXPORTACIONES : Tabla
    {
        public Int32 NUMERO_ { get; set; }
        public Int32 NUMEXP_ { get; set; }
        public String NOMBRE_ { get; set; }
        public String KEY_ { get; set; }
        public String TIPO_ { get; set; }
        public String TABLAFO_ { get; set; }
        public String CAMPFO_ { get; set; }
        public Boolean OPCION_ { get; set; }
        public String VALDEF_ { get; set; }

        /// <summary>
        /// Clearing Rows first leaves exactly one row. NUMERO_, NUMEXP_, NOMBRE_, KEY_ and TIPO_
        /// refuse DBNull, and all of them receive values here, so Rows.Add accepts the row.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow row = this.NewRow();
            row[Ind.NUMERO_.ToString()] = this.NUMERO_;
            row[Ind.NUMEXP_.ToString()] = this.NUMEXP_;
            row[Ind.NOMBRE_.ToString()] = FuncionesComunes.Left(this.NOMBRE_, 50);
            row[Ind.KEY_.ToString()] = FuncionesComunes.Left(this.KEY_, 50);
            row[Ind.TIPO_.ToString()] = FuncionesComunes.Left(this.TIPO_, 10);
            row[Ind.TABLAFO_.ToString()] = FuncionesComunes.Left(this.TABLAFO_, 50);
            row[Ind.CAMPFO_.ToString()] = FuncionesComunes.Left(this.CAMPFO_, 10);
            row[Ind.OPCION_.ToString()] = this.OPCION_;
            // VALDEF_ takes the widest limit in this table, 1000, which matches its MaxLength.
            row[Ind.VALDEF_.ToString()] = FuncionesComunes.Left(this.VALDEF_, 1000);
            this.Rows.Add(row);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // A null r means the first row. An empty table or a missing column throws, and the
                // catch ends the copy silently, so properties assigned before the failure keep
                // their new values.
                if (r == null) r = this.Rows[0];
                NUMERO_ = FuncionesComunes.NNInt32(r[Ind.NUMERO_.ToString()]);
                NUMEXP_ = FuncionesComunes.NNInt32(r[Ind.NUMEXP_.ToString()]);
                NOMBRE_ = FuncionesComunes.NNString(r[Ind.NOMBRE_.ToString()]);
                KEY_ = FuncionesComunes.NNString(r[Ind.KEY_.ToString()]);
                TIPO_ = FuncionesComunes.NNString(r[Ind.TIPO_.ToString()]);
                TABLAFO_ = FuncionesComunes.NNString(r[Ind.TABLAFO_.ToString()]);
                CAMPFO_ = FuncionesComunes.NNString(r[Ind.CAMPFO_.ToString()]);
                OPCION_ = FuncionesComunes.NNBoolean(r[Ind.OPCION_.ToString()]);
                VALDEF_ = FuncionesComunes.NNString(r[Ind.VALDEF_.ToString()]);
            }
            catch (Exception)
            {
                return;
            }
        }

        public ENTRADAEXPORTACIONES(Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        void Nueva()
        {
            this.TableName = Ind.ENTRADAEXPORTACIONES.ToString();

            // Both Int32 ids refuse DBNull. Only NUMERO_ is in the key, so several rows may share
            // one NUMEXP_.
            DataColumn column = Columns.Add(Ind.NUMERO_.ToString(), Type.GetType(Tip.Int32.ToString()));
            column.Caption = "Numero";
            column.AllowDBNull = false;

            column = Columns.Add(Ind.NUMEXP_.ToString(), Type.GetType(Tip.Int32.ToString()));
            column.Caption = "NumExp";
            column.AllowDBNull = false;

            column = Columns.Add(Ind.NOMBRE_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Nombre";
            column.MaxLength = 50;
            this.NOMBRE_ = String.Empty;
            column.AllowDBNull = false;

            column = Columns.Add(Ind.KEY_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Llave";
            column.MaxLength = 50;
            this.KEY_ = String.Empty;
            column.AllowDBNull = false;

            column = Columns.Add(Ind.TIPO_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Tipo";
            column.MaxLength = 10;
            this.TIPO_ = String.Empty;
            column.AllowDBNull = false;

            column = Columns.Add(Ind.TABLAFO_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Tabla";
            column.MaxLength = 50;
            this.TABLAFO_ = String.Empty;

            column = Columns.Add(Ind.CAMPFO_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Campo";
            column.MaxLength = 10;
            this.CAMPFO_ = String.Empty;

            // The OPCION_ column is Boolean and accepts DBNull, while the property itself defaults
            // to false.
            column = Columns.Add(Ind.OPCION_.ToString(), Type.GetType(Tip.Boolean.ToString()));
            column.Caption = "Opcion";

            column = Columns.Add(Ind.VALDEF_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Valor Default";
            column.MaxLength = 1000;
            this.VALDEF_ = String.Empty;

            DataColumn[] columns = new DataColumn[1];
            columns[0] = Columns[Ind.NUMERO_.ToString()];
            PrimaryKey = columns;

            // The tag's key is the name of Tdr.Parent and its value is the column name NUMERO_. No
            // code in this class reads it.
            this.Columns[Ind.NUMEXP_.ToString()].ExtendedProperties.Add(Tdr.Parent.ToString(), Ind.NUMERO_.ToString());
        }
    }
}
