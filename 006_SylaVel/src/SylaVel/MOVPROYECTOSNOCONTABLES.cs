/*
 * Pairs a PROYEC_ integer with a NOCONT_ integer in a one-row table keyed on both together. Nueva
 * sets up the non-null columns, the key and the metadata. SetTable clears the rows and adds one
 * built from the properties. SetProperty reads a row, or Rows[0] when null is passed, back into
 * the properties and leaves them unchanged if that throws.
 */
using System;
using System.Data;
using Comunes;


namespace SylaVel
{
    public class MOVPROYECTOSNOCONTABLES : Tabla
    {
        public int PROYEC_ { get; set; }
        public int NOCONT_ { get; set; }


        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[SylaVel.MOVPROYECTOSNOCONTABLESColumn.PROYEC_] = PROYEC_;
            r[SylaVel.MOVPROYECTOSNOCONTABLESColumn.NOCONT_] = NOCONT_;
            Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];
                PROYEC_ = FuncionesComunes.NNInt32(r[SylaVel.MOVPROYECTOSNOCONTABLESColumn.PROYEC_]);
                NOCONT_ = FuncionesComunes.NNInt32(r[SylaVel.MOVPROYECTOSNOCONTABLESColumn.NOCONT_]);
            }
            catch (Exception)
            {
            }
        }

		public MOVPROYECTOSNOCONTABLES(SylaVel.Entorno ENr): base(ENr) {
			Nueva();  
		}

        private void Nueva() {
            TableName = SylaVel.MOVPROYECTOSNOCONTABLESColumn.TABLENAME;
            DataColumn c;
            c = Columns.Add(SylaVel.MOVPROYECTOSNOCONTABLESColumn.PROYEC_, Type.GetType(FuncionesComunes.cINT32));
			c.Caption = FuncionesComunes.cPROYECTO;
			c.AllowDBNull = false;
			c = Columns.Add(SylaVel.MOVPROYECTOSNOCONTABLESColumn.NOCONT_, Type.GetType(FuncionesComunes.cINT32));
			c.Caption = FuncionesComunes.cIDNOCONT;
			c.AllowDBNull = false;

			// With a composite key, PROYEC_ 3 can be listed with NOCONT_ 20 and with NOCONT_ 21 in
			// separate rows, but a second row of 3 with 20 is rejected.
			DataColumn[] nPKeys = new DataColumn[2];
            nPKeys[0] = Columns[SylaVel.MOVPROYECTOSNOCONTABLESColumn.PROYEC_];
            nPKeys[1] = Columns[SylaVel.MOVPROYECTOSNOCONTABLESColumn.NOCONT_];
			PrimaryKey = nPKeys;
			// propiedades extendidas
			Columns[SylaVel.MOVPROYECTOSNOCONTABLESColumn.NOCONT_].ExtendedProperties.Add(FuncionesComunes.cCLASSNOCON, SylaVel.MOVNOCONTABLESColumn.NUMINT_);
			Columns[SylaVel.MOVPROYECTOSNOCONTABLESColumn.PROYEC_].ExtendedProperties.Add(FuncionesComunes.cCLASSPROYEC, FuncionesComunes.cCOD);
		}
    }
}
