/*
 * Holds one link between an article code and a model in a single-row DataTable. It uses the same
 * SetTable and SetProperty round trip as ARTICULOS, over three columns with a composite key.
 */
using Comunes;
using System;
using System.Data;

namespace SylaVel
{
    public class ARTICULOS_APLICACIONES : Tabla
    {
        public string CODART_ { get; set; }
        public Int32 MODELO_ { get; set; }
        public Int16 ORDEN_ { get; set; }


        /// <summary>
        /// Replaces any existing row with one built from the properties, cutting CODART_ to its
        /// MaxLength of 20.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();
            DataRow R = NewRow();

            R[COLUMNS.CODART_] = FuncionesComunes.Left(CODART_,20);
            R[COLUMNS.MODELO_] = MODELO_;
            R[COLUMNS.ORDEN_] = ORDEN_;

            Rows.Add(R);
        }

        public override void SetProperty(DataRow R)
        {
            try
            {
                // A null R reads the row SetTable left, and failures are swallowed as in
                // ARTICULOS.
                if (R == null) R = Rows[0];
                CODART_ = FuncionesComunes.NNString(R[COLUMNS.CODART_]);
                MODELO_ = FuncionesComunes.NNInt32(R[COLUMNS.MODELO_]);
                ORDEN_ = FuncionesComunes.NNInt16(R[COLUMNS.ORDEN_]);
            }
            catch (Exception)
            {
            }
        }



        public ARTICULOS_APLICACIONES(Entorno ENr) : base(ENr)
        {
            Nueva();
        }

        private void Nueva()
        {
            TableName = TABLAS.ARTICULOS_APLICACIONES;

            DataColumn C;

            C = Columns.Add(COLUMNS.CODART_, Type.GetType(TIPOS.STR));
            C.Caption = "Código";
            C.MaxLength = 20;
            CODART_ = DEFAULTS.STR;
            C.AllowDBNull = false;
            C = Columns.Add(COLUMNS.MODELO_, Type.GetType(TIPOS.I32));
            C.Caption = "Modelo";
            C.AllowDBNull = false;
            C = Columns.Add(COLUMNS.ORDEN_, Type.GetType(TIPOS.I16));
            C.Caption = "Orden";

            // Keying on the pair lets one article list many models, each model only once; ORDEN_
            // stays outside the key and may be DBNull.
            DataColumn[] K = new DataColumn[2];
            K[0] = Columns[COLUMNS.CODART_];
            K[1] = Columns[COLUMNS.MODELO_];

            PrimaryKey = K;

            // Tags CODART_ under ES_CODIGO_EXTERNO with the name of ARTICULOS's key column.
            Columns[COLUMNS.CODART_].ExtendedProperties.Add(PROPERTIES.ES_CODIGO_EXTERNO, COLUMNS.CODIGO_);
            Columns[COLUMNS.MODELO_].ExtendedProperties.Add(TABLAS.AT_AUTOPARTES_MODELOS, PROPERTIES.NAME_IN_TABLE);

        }

    }
    }
