/*
 * Converts one route-sheet status, a short NUMERO_ key and a NOMBRE_ limited to 40, between
 * properties and a single-row table built by Nueva. It uses the same SetTable and SetProperty
 * pattern as the other tables here.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class ESTADOS_HOJA_RUTA : Tabla
    {
        #region Properties

        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        #endregion

        public override void SetTable()
        {
            // Clearing first keeps exactly one row, so repeated calls never clash with the NUMERO_
            // primary key.
            this.Rows.Clear();

            var r = NewRow();

            r[Campos.NUMERO_] = NUMERO_;
            // This 40 matches the MaxLength of NOMBRE_ in Nueva, so change both together.
            r[Campos.NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 40);
            this.Rows.Add(r);
        }

        public override void SetProperty(DataRow r)
        {
            try
            {
                // With no rows, Rows[0] throws and the empty catch leaves both properties
                // unchanged.
                if (r == null)
                    r = Rows[0];

                NUMERO_ = FuncionesComunes.NNInt16(r[Campos.NUMERO_]);
                NOMBRE_ = FuncionesComunes.NNString(r[Campos.NOMBRE_]);
            }
            catch (Exception) { }
        }

        public ESTADOS_HOJA_RUTA(Entorno ENr) : base(ENr) { Nueva(); }
        private void Nueva()
        {
            this.TableName = Tablas.ESTADOS_HOJA_RUTA;

            DataColumn nu = this.Columns.Add(Campos.NUMERO_, Type.GetType(vp.Int16));
            nu.Caption = Etiquetas.NUMERO_;
            nu.AllowDBNull = false;

            DataColumn no = this.Columns.Add(Campos.NOMBRE_, Type.GetType(vp.String));
            no.Caption = Etiquetas.NOMBRE_;
            no.MaxLength = 40;
            NOMBRE_ = v.Nu;

            this.PrimaryKey = new DataColumn[]
            {
                this.Columns[Campos.NUMERO_],
            };
        }
    }
}
