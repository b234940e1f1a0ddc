/*
 * Moves one record between six typed properties and a single-row table keyed by NUMINT_ and
 * ASIENT_ together. The constructor builds the schema, SetTable writes the properties into a fresh
 * row, and SetProperty reads a row back into them.
 */
using System;
using System.Data;
using SylaVel.Properties;
using Comunes;
using AP = SylaVel.Properties.Resources;

namespace SylaVel
{
    public
        class MOVCUPONES : Tabla
    {
        public int NUMINT_ { get; set; }
        public int ASIENT_ { get; set; }
        public short REGLON_ { get; set; }
        public short ESTADO_ { get; set; }
        public DateTime FECHA_ { get; set; }
        public int CAJA_ { get; set; }

        /// <summary>
        /// Clears before adding, so the table ends up with one row and the composite key cannot
        /// clash with an older row.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            var fila = NewRow();
            fila[AP.NUMINT_] = NUMINT_;
            fila[AP.ASIENT_] = ASIENT_;
            fila[AP.REGLON_] = REGLON_;
            fila[AP.ESTADO_] = ESTADO_;
            fila[AP.FECHA_] = FECHA_;
            fila[AP.CAJA_] = CAJA_;
            Rows.Add(fila);

            return;
        }

        /// <summary>
        /// A null r means the first row. An empty table makes Rows[0] throw and the catch leaves
        /// every property unchanged, while a failure partway keeps the values already copied.
        /// </summary>
        public
            override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];

                NUMINT_ = r[AP.NUMINT_].NNInt32();
                ASIENT_ = r[AP.ASIENT_].NNInt32();
                REGLON_ = r[AP.REGLON_].NNInt16();
                ESTADO_ = r[AP.ESTADO_].NNInt16();
                FECHA_ = r[AP.FECHA_].NNDateTime();
                CAJA_ = r[AP.CAJA_].NNInt32();
            }
            catch (Exception)
            {
                // ignored
            }
        }

        public MOVCUPONES(Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private
            void Nueva()
        {
            TableName = AP.MOVCUPONES;
            var c = Columns.Add(AP.NUMINT_, Type.GetType("System.Int32"));
            c.Caption = AP.CAP_NUMINT_;
            c.AllowDBNull = false;
            c = Columns.Add(AP.ASIENT_, Type.GetType("System.Int32"));
            c.Caption = AP.CAP_ASIENT_;
            c.AllowDBNull = false;
            c = Columns.Add(AP.REGLON_, Type.GetType("System.Int16"));
            c.Caption = AP.CAP_REGLON_;
            c.AllowDBNull = false;
            c = Columns.Add(AP.ESTADO_, Type.GetType("System.Int16"));
            c.Caption = AP.CAP_ESTADO_;
            c.AllowDBNull = false;
            // FECHA_ is the only column here that accepts DBNull, yet SetTable still writes
            // DateTime.MinValue when it is unset.
            c = Columns.Add(AP.FECHA_, Type.GetType("System.DateTime"));
            c.Caption = AP.CAP_FECHA_;
            c = Columns.Add(AP.CAJA_, Type.GetType("System.Int32"));
            c.Caption = AP.CAP_CAJA_;
            c.AllowDBNull = false;
            // The key spans two columns, so the same NUMINT_ may appear with different ASIENT_
            // values, for example (5, 100) and (5, 101), but (5, 100) only once.
            var Keys = new DataColumn[2];
            Keys[0] = Columns[AP.NUMINT_];
            Keys[1] = Columns[AP.ASIENT_];
            PrimaryKey = Keys;
            Columns[AP.NUMINT_].ExtendedProperties.Add(AP.LLAVE1_, AP.NUMINT_);
            Columns[AP.ASIENT_].ExtendedProperties.Add(AP.REFLIGAR_, AP.MASK_0);
            Columns[AP.REGLON_].ExtendedProperties.Add(AP.REFLIGAR_, AP.REGLON_);
            Columns[AP.ESTADO_].ExtendedProperties.Add(AP.LISTA1_, AP.MASK_0);

            return;
        }
    }
}
