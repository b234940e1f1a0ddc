/*
 * Maps one row of a table keyed by the integer NUMERO_ to its three properties and back. The
 * constructor calls Nueva, so the columns, the 40-character NOMBRE_ limit, the key and the
 * TIPORELACION_ metadata exist before SetTable or SetProperty index columns by name. SetTable
 * leaves the table holding only the row built from the properties. SetProperty copies a given row,
 * or the first row on null, into them.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;
using static SylaVel.Constantes;

namespace SylaVel
{
    public class CRM_MOTIVOS : Tabla
    {
        public int NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public int TIPORELACION_ { get; set; }
        

        public override void SetTable()
        {
            Rows.Clear();
            var row = NewRow();
            row[ _NUMERO_] = this.NUMERO_;
            // The 40 here matches the MaxLength that Nueva gives NOMBRE_.
            row[ _NOMBRE_] = Left(this.NOMBRE_,40);
            row[ _TIPORELACION_] = this.TIPORELACION_;            
        
            this.Rows.Add(row);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // Any exception, including one from Rows[0] on an empty table, stops the copy and
                // is discarded.
                r = r ?? this.Rows[0];
                this.NUMERO_ = r[ _NUMERO_].NNInt32();
                this.NOMBRE_ = r[ _NOMBRE_].NNString();
                this.TIPORELACION_ = r[ _TIPORELACION_].NNInt32();
            }
            catch (Exception)
            {
            }
        }
        public CRM_MOTIVOS(Entorno ENr) : base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {
            TableName = Tb_crm_motivos;
            var c_NUMERO = Columns.Add(_NUMERO_, Type.GetType(T_INT32));
            c_NUMERO.Caption = _CAP_NUMERO_;
            c_NUMERO.AllowDBNull = false;

            var c_NOMBRE = Columns.Add(_NOMBRE_, Type.GetType(T_STRING));
            c_NOMBRE.Caption =_CAP_NOMBRE_;
            c_NOMBRE.MaxLength = 40;
            NOMBRE_ = _VACIO_;
            c_NOMBRE.AllowDBNull = false;

            var c_TIPORELACION_ = Columns.Add(_TIPORELACION_, Type.GetType(T_INT32));
            c_TIPORELACION_.Caption =_TIPO_;
            c_TIPORELACION_.AllowDBNull = false;
            

            DataColumn[] PrimaryKeyColumns = new DataColumn[1];
            PrimaryKeyColumns[0] = Columns[_NUMERO_];
            PrimaryKey = PrimaryKeyColumns;

            Columns[_TIPORELACION_].ExtendedProperties.Add(_FK_TIPORELACION_, _NUMERO_);
        }
    }

}
