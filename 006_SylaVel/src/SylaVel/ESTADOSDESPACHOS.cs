/*
 * Represents one record of the Ind.ESTADOSDESPACHOS table as an Int16 NUMERO_, which is the key,
 * and a required NOMBRE_ limited to 40 characters. The constructor builds the schema through
 * Nueva. SetTable clears the rows and adds one row from the properties. SetProperty fills the
 * properties from a given row or, when passed null, from the first row.
 */
using System;
using Comunes;
using System.Data;

namespace SylaVel
{
    public class ESTADOSDESPACHOS : Tabla
    {
        public Int16 NUMERO_ { get; set; }
        public String NOMBRE_ { get; set; }

        public override void SetTable()
        {
            Rows.Clear();
            DataRow row = this.NewRow();
            row[Ind.NUMERO_.ToString()] = this.NUMERO_;
            // The 40 given to Left equals NOMBRE_'s MaxLength, so both must change together.
            row[Ind.NOMBRE_.ToString()] = FuncionesComunes.Left(this.NOMBRE_, 40);
            this.Rows.Add(row);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // An empty table throws at Rows[0], and the catch returns quietly.
                if (r == null) r = this.Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[Ind.NUMERO_.ToString()]);
                NOMBRE_ = FuncionesComunes.NNString(r[Ind.NOMBRE_.ToString()]);
            }
            catch (Exception)
            {
                return;
            }
        }

        public ESTADOSDESPACHOS(Entorno ENr)
            : base(ENr)
        {
            Nueva();
        }

        void Nueva()
        {
            this.TableName = Ind.ESTADOSDESPACHOS.ToString();

            DataColumn column = Columns.Add(Ind.NUMERO_.ToString(), Type.GetType(Tip.Int16.ToString()));
            column.Caption = "Numero";
            column.AllowDBNull = false;

            column = Columns.Add(Ind.NOMBRE_.ToString(), Type.GetType(Tip.String.ToString()));
            column.Caption = "Nombre";
            column.MaxLength = 40;
            this.NOMBRE_ = String.Empty;
            column.AllowDBNull = false;

            DataColumn[] columns = new DataColumn[1];
            columns[0] = Columns[Ind.NUMERO_.ToString()];
            PrimaryKey = columns;
        }
    }
}
