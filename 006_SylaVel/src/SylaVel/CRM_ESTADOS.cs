/*
 * Maps one row of a table keyed by the integer NUMERO_, with a name of up to 40 characters and a
 * TIPORELACION_ reference, to properties and back. Nueva, run by the constructor, defines the
 * columns and the key that SetTable and SetProperty address by name. SetTable rebuilds the table
 * as that single row. SetProperty reads a given row, or the first one on null, into the
 * properties.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;
using static SylaVel.Constantes;

namespace SylaVel
{
    public class CRM_ESTADOS : Tabla
    {
        public int NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        public int TIPORELACION_ { get; set; }
        

        public override void SetTable()
        {
            Rows.Clear();
            var row = NewRow();
            row[ _NUMERO_] = this.NUMERO_;
            row[ _NOMBRE_] = Left(this.NOMBRE_,40);
            row[ _TIPORELACION_] = this.TIPORELACION_;            
        
            this.Rows.Add(row);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // The catch absorbs an empty table or a failing conversion, and properties not yet
                // reached stay unchanged.
                r = r ?? this.Rows[0];
                this.NUMERO_ = r[ _NUMERO_].NNInt32();
                this.NOMBRE_ = r[ _NOMBRE_].NNString();
                this.TIPORELACION_ = r[ _TIPORELACION_].NNInt32();
            }
            catch (Exception)
            {
            }
        }
        public CRM_ESTADOS(Entorno ENr) : base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {
            TableName = Tb_crm_estados;
            var c_NUMERO = Columns.Add(_NUMERO_, Type.GetType(T_INT32));
            c_NUMERO.Caption = _CAP_NUMERO_;
            c_NUMERO.AllowDBNull = false;

            var c_NOMBRE = Columns.Add(_NOMBRE_, Type.GetType(T_STRING));
            c_NOMBRE.Caption =_CAP_NOMBRE_;
            c_NOMBRE.MaxLength = 40;
            NOMBRE_ = _VACIO_;
            // NOMBRE_ is set to _VACIO_ just above, so a fresh object does not hand null to
            // SetTable for this non-nullable column.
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
