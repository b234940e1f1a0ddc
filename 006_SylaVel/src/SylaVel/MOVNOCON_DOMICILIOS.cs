/*
 * Stores a link between two integers, NOCON_ and DOMICI_, as a one-row table keyed on the pair.
 * Nueva defines both columns as non-null, sets the composite key and adds metadata. SetTable
 * clears the rows and writes the two properties into one row. SetProperty reads a row, or Rows[0]
 * when given null, back into the properties and swallows any failure.
 */
using System;
using System.Data;
using Comunes;


namespace SylaVel
{
    public class MOVNOCON_DOMICILIOS : Tabla
    {
        public int NOCON_ { get; set; }
        public int DOMICI_ { get; set; }


        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[SylaVel.MOVNOCON_DOMICILIOSColumn.NOCON_] = NOCON_;
            r[SylaVel.MOVNOCON_DOMICILIOSColumn.DOMICI_] = DOMICI_;
            Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];
                NOCON_ = FuncionesComunes.NNInt32(r[SylaVel.MOVNOCON_DOMICILIOSColumn.NOCON_]);
                DOMICI_ = FuncionesComunes.NNInt32(r[SylaVel.MOVNOCON_DOMICILIOSColumn.DOMICI_]);
            }
            catch (Exception)
            {
            }
        }

		public MOVNOCON_DOMICILIOS(SylaVel.Entorno ENr): base(ENr) {
			Nueva();  
		}

        private void Nueva() {
            TableName = SylaVel.MOVNOCON_DOMICILIOSColumn.TABLENAME;
            DataColumn c;
            c = Columns.Add(SylaVel.MOVNOCON_DOMICILIOSColumn.NOCON_, Type.GetType(FuncionesComunes.cINT32));
			c.Caption = FuncionesComunes.cMOVIMIENTONOCONTABLE;
			c.AllowDBNull = false;
			c = Columns.Add(SylaVel.MOVNOCON_DOMICILIOSColumn.DOMICI_, Type.GetType(FuncionesComunes.cINT32));
			c.Caption = FuncionesComunes.cCODIGODOMICILIO;
			c.AllowDBNull = false;

			// The key covers both columns, so one NOCON_ may link to several DOMICI_ values. For
			// example, (5, 1) and (5, 2) can coexist, but a second (5, 1) is rejected.
			DataColumn[] nPKeys = new DataColumn[2];
            nPKeys[0] = Columns[SylaVel.MOVNOCON_DOMICILIOSColumn.NOCON_];
            nPKeys[1] = Columns[SylaVel.MOVNOCON_DOMICILIOSColumn.DOMICI_];
			PrimaryKey = nPKeys;
			// propiedades extendidas
			Columns[SylaVel.MOVNOCON_DOMICILIOSColumn.DOMICI_].ExtendedProperties.Add(FuncionesComunes.cCLASSDOMICI, FuncionesComunes.cCOD);
			// NOCON_ metadata carries MOVNOCONTABLESColumn.NUMINT_, the key column name of
			// MOVNOCONTABLES, while DOMICI_ is paired with cCOD.
			Columns[SylaVel.MOVNOCON_DOMICILIOSColumn.NOCON_].ExtendedProperties.Add(FuncionesComunes.cCLASSNOCON, SylaVel.MOVNOCONTABLESColumn.NUMINT_);
		}
    }
}
