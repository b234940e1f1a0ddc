/*
 * Stores a record of three integers, NUMINT_, NUMMOV_ and NUMOBR_, in a single-row table keyed on
 * NUMINT_ alone. Nueva builds the three columns, all refusing DBNull, together with the key and
 * the metadata. SetTable replaces all rows with one made from the properties, and SetProperty
 * copies a row, or Rows[0] when null is passed, back into them.
 */
using System;
using System.Data;
using Comunes;


namespace SylaVel
{
    public class MOVOBRAS : Tabla
    {
        public int NUMINT_ { get; set; }
        public int NUMMOV_ { get; set; }
        public int NUMOBR_ { get; set; }


        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[SylaVel.MOVOBRASColumn.NUMINT_] = NUMINT_;
            r[SylaVel.MOVOBRASColumn.NUMMOV_] = NUMMOV_;
            r[SylaVel.MOVOBRASColumn.NUMOBR_] = NUMOBR_;
            Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];
                NUMINT_ = FuncionesComunes.NNInt32(r[SylaVel.MOVOBRASColumn.NUMINT_]);
                NUMMOV_ = FuncionesComunes.NNInt32(r[SylaVel.MOVOBRASColumn.NUMMOV_]);
                NUMOBR_ = FuncionesComunes.NNInt32(r[SylaVel.MOVOBRASColumn.NUMOBR_]);
            }
            catch (Exception)
            {
            }
        }

		public MOVOBRAS(SylaVel.Entorno ENr): base(ENr) {
			Nueva();  
		}

        private void Nueva() {
            TableName = SylaVel.MOVOBRASColumn.TABLENAME;
            DataColumn c;
            c = Columns.Add(SylaVel.MOVOBRASColumn.NUMINT_, Type.GetType(FuncionesComunes.cINT32));
			c.Caption = FuncionesComunes.cNUMERO;
			c.AllowDBNull = false;
			// cAUTOINCREMENTAL with MOVOBRASColumn.GENERADOR is stored only as metadata; SetTable
			// still writes the NUMINT_ property exactly as it stands.
			Columns[SylaVel.MOVOBRASColumn.NUMINT_].ExtendedProperties.Add(FuncionesComunes.cAUTOINCREMENTAL, SylaVel.MOVOBRASColumn.GENERADOR);
			c = Columns.Add(SylaVel.MOVOBRASColumn.NUMMOV_, Type.GetType(FuncionesComunes.cINT32));
			c.Caption = FuncionesComunes.cMOVIMIENTO;
			c.AllowDBNull = false;
			c = Columns.Add(SylaVel.MOVOBRASColumn.NUMOBR_, Type.GetType(FuncionesComunes.cINT32));
			c.Caption = FuncionesComunes.cOBRA;
			c.AllowDBNull = false;

			// Because only NUMINT_ is the key, the same NUMMOV_ and NUMOBR_ pair can appear in
			// several rows as long as their NUMINT_ values differ, for example 1 and 2.
			DataColumn[] nPKeys = new DataColumn[1];
            nPKeys[0] = Columns[SylaVel.MOVOBRASColumn.NUMINT_];
			PrimaryKey = nPKeys;
			// propiedades extendidas
			Columns[SylaVel.MOVOBRASColumn.NUMMOV_].ExtendedProperties.Add(FuncionesComunes.cCLASSNOCON, SylaVel.MOVOBRASColumn.NUMINT_);
			Columns[SylaVel.MOVOBRASColumn.NUMOBR_].ExtendedProperties.Add(FuncionesComunes.cCLASSNUMOBR, SylaVel.MOVOBRASColumn.NUMINT_);
		}
    }
}
