/*
 * Pairs a PROYEC_ integer with an ASIENT_ integer in a one-row table whose key is the two
 * together. Nueva sets up both non-null columns, the key and their metadata. SetTable clears the
 * rows and adds one from the properties. SetProperty reads a row, or Rows[0] when given null, back
 * into the properties and leaves them untouched if that throws.
 */
using System;
using System.Data;
using Comunes;


namespace SylaVel
{
    public class MOVPROYECTOSCONTABLES : Tabla
    {
        public int PROYEC_ { get; set; }
        public int ASIENT_ { get; set; }


        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[SylaVel.MOVPROYECTOSCONTABLESColumn.PROYEC_] = PROYEC_;
            r[SylaVel.MOVPROYECTOSCONTABLESColumn.ASIENT_] = ASIENT_;
            Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];
                PROYEC_ = FuncionesComunes.NNInt32(r[SylaVel.MOVPROYECTOSCONTABLESColumn.PROYEC_]);
                ASIENT_ = FuncionesComunes.NNInt32(r[SylaVel.MOVPROYECTOSCONTABLESColumn.ASIENT_]);
            }
            catch (Exception)
            {
            }
        }

		public MOVPROYECTOSCONTABLES(SylaVel.Entorno ENr): base(ENr) {
			Nueva();  
		}

        private void Nueva() {
            TableName = SylaVel.MOVPROYECTOSCONTABLESColumn.TABLENAME;
            DataColumn c;
            c = Columns.Add(SylaVel.MOVPROYECTOSCONTABLESColumn.PROYEC_, Type.GetType(FuncionesComunes.cINT32));
			c.Caption = FuncionesComunes.cPROYECTO;
			c.AllowDBNull = false;
			c = Columns.Add(SylaVel.MOVPROYECTOSCONTABLESColumn.ASIENT_, Type.GetType(FuncionesComunes.cINT32));
			c.Caption = FuncionesComunes.cASIENTO;
			c.AllowDBNull = false;

			// With a composite key, PROYEC_ 3 may pair with ASIENT_ 10 and with ASIENT_ 11 in
			// separate rows, but a repeated 3 with 10 is refused.
			DataColumn[] nPKeys = new DataColumn[2];
            nPKeys[0] = Columns[SylaVel.MOVPROYECTOSCONTABLESColumn.PROYEC_];
            nPKeys[1] = Columns[SylaVel.MOVPROYECTOSCONTABLESColumn.ASIENT_];
			PrimaryKey = nPKeys;
			// propiedades extendidas
			Columns[SylaVel.MOVPROYECTOSCONTABLESColumn.ASIENT_].ExtendedProperties.Add(FuncionesComunes.cCLASSASIENT, SylaVel.MOVPROYECTOSCONTABLESColumn.ASIENT_);
			Columns[SylaVel.MOVPROYECTOSCONTABLESColumn.PROYEC_].ExtendedProperties.Add(FuncionesComunes.cCLASSPROYEC, FuncionesComunes.cCOD);
		}
    }
}
