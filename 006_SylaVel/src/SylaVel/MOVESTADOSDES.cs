/*
 * Moves one record between typed properties and a single row of the inherited table; the record
 * holds an int number, a date, a text code, a short state and a text observation. The constructor
 * calls Nueva to build the columns, key and column metadata. SetTable copies the properties into
 * the only row. SetProperty copies a row back into the properties. All three use the names in
 * MOVESTADOSDESColumn, so a field added to one must be added to the others.
 */
using System;
using System.Data;
using Comunes;


namespace SylaVel
{
    public class MOVESTADOSDES : Tabla
    {
        public int NUMINT_ { get; set; }
        public DateTime FECHA_ { get; set; }
        public string CODDES_ { get; set; }
        public short ESTADO_ { get; set; }
        public string OBSERV_ { get; set; }



        /// <summary>
        /// Rows.Clear runs first, so repeated calls never pile up rows: afterwards the table holds
        /// exactly one row, built from the current property values.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow r = NewRow();
            r[SylaVel.MOVESTADOSDESColumn.NUMINT_] = NUMINT_;
            r[SylaVel.MOVESTADOSDESColumn.FECHA_] = FECHA_;
            // The text passes through FuncionesComunes.Left with 100, the same figure Nueva gives
            // this column as MaxLength, and OBSERV_ pairs 200 with 200. ADO.NET throws when a
            // longer string is assigned to a column with MaxLength, so each pair of numbers must
            // change together.
            r[SylaVel.MOVESTADOSDESColumn.CODDES_] = FuncionesComunes.Left( CODDES_, 100 );
            r[SylaVel.MOVESTADOSDESColumn.ESTADO_] = ESTADO_;
            r[SylaVel.MOVESTADOSDESColumn.OBSERV_] = FuncionesComunes.Left( OBSERV_, 200 );
            Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // A null argument means the table's own first row. On an empty table that index
                // throws, and the empty catch swallows it, so no property changes. A failure at a
                // later column leaves the earlier properties updated and the later ones as they
                // were.
                if (r == null) r = Rows[0];
                NUMINT_ = FuncionesComunes.NNInt32(r[SylaVel.MOVESTADOSDESColumn.NUMINT_]);
                FECHA_ = FuncionesComunes.NNDateTime(r[SylaVel.MOVESTADOSDESColumn.FECHA_]);
                CODDES_ = FuncionesComunes.NNString(r[SylaVel.MOVESTADOSDESColumn.CODDES_]);
                ESTADO_ = FuncionesComunes.NNInt16(r[SylaVel.MOVESTADOSDESColumn.ESTADO_]);
                OBSERV_ = FuncionesComunes.NNString(r[SylaVel.MOVESTADOSDESColumn.OBSERV_]);
            }
            catch (Exception)
            {
            }
        }

		/// <summary>
		/// The base constructor gets the environment first, and Nueva then builds the schema, so
		/// every instance has its columns before SetTable or SetProperty runs.
		/// </summary>
		public MOVESTADOSDES(SylaVel.Entorno ENr): base(ENr) {
			Nueva();  
		}

        private void Nueva() {
            TableName = SylaVel.MOVESTADOSDESColumn.TABLENAME;
            DataColumn c;
            c = Columns.Add(SylaVel.MOVESTADOSDESColumn.NUMINT_, Type.GetType(FuncionesComunes.cINT32));
			c.Caption = FuncionesComunes.cNUMERO;
			c.AllowDBNull = false;
			c = Columns.Add(SylaVel.MOVESTADOSDESColumn.FECHA_, Type.GetType(FuncionesComunes.cDATETIME));
			c.Caption = FuncionesComunes.cFECHA;
			c = Columns.Add(SylaVel.MOVESTADOSDESColumn.CODDES_, Type.GetType(FuncionesComunes.cSTRING));
			c.Caption = FuncionesComunes.cCALIFICACION;
			c.MaxLength = 100;
			// A fresh object holds FuncionesComunes.cCADENAVACIA in this text property instead of
			// the null an unassigned string would have.
			CODDES_ = FuncionesComunes.cCADENAVACIA;
			c.AllowDBNull = false;
			c = Columns.Add(SylaVel.MOVESTADOSDESColumn.ESTADO_, Type.GetType(FuncionesComunes.cINT16));
			c.Caption = FuncionesComunes.cESTADO;
			c.AllowDBNull = false;
			c = Columns.Add(SylaVel.MOVESTADOSDESColumn.OBSERV_, Type.GetType(FuncionesComunes.cSTRING));
			c.Caption = FuncionesComunes.cOBSERVACIONES;
			c.MaxLength = 200;
			OBSERV_ = FuncionesComunes.cCADENAVACIA;

			// NUMINT_ alone is the primary key, so the DataTable adds a unique constraint and
			// rejects a second row with the same number.
			DataColumn[] nPKeys = new DataColumn[1];
            nPKeys[0] = Columns[SylaVel.MOVESTADOSDESColumn.NUMINT_];
			PrimaryKey = nPKeys;
			// propiedades extendidas
			Columns[SylaVel.MOVESTADOSDESColumn.CODDES_].ExtendedProperties.Add(FuncionesComunes.cCLASSDESCRIPCION, FuncionesComunes.cDESCCODESTADO);
			// Like the CODDES_ entry above, this is metadata in ExtendedProperties, which ADO.NET
			// itself ignores; only code reading those entries gives them meaning.
			Columns[SylaVel.MOVESTADOSDESColumn.ESTADO_].ExtendedProperties.Add(FuncionesComunes.cCLASSESTADODES, FuncionesComunes.cCOD);
		}
    }
}
