/*
 * Maps one row keyed by the integer NUMERO_, with a title of up to 250 characters, a description
 * of up to 1024 and several integer references, to properties and back. The constructor runs
 * Nueva, which defines the columns, marks most of them as not nullable, sets the key and attaches
 * reference metadata to five columns. SetTable then replaces the table's rows with one built from
 * the properties. SetProperty reads a given row, or the first row on null, into the properties.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;
using static SylaVel.Constantes;

namespace SylaVel
{
    public class CRM_RELACIONES : Tabla
    {
        public int NUMERO_ { get; set; }
        public string TITULO_ { get; set; }
        public int TIPORELACION_ { get; set; }
        public string DESCRIPCION_ { get; set; }
        public int ESTADO_ { get; set; }
        public int CUENTA_ { get; set; }
        public int MOTIVO_ { get; set; }
        public Int16 PRIORIDAD_ { get; set; }
        public int AGENTE_ { get; set; }
        

        public override void SetTable()
        {
            // Clearing the rows first leaves exactly one row, so the NUMERO_ key never meets a
            // duplicate.
            Rows.Clear();
            var row = NewRow();
            row[ _NUMERO_] = this.NUMERO_;
            // TITULO_ and DESCRIPCION_ pass to Left with 250 and 1024, their MaxLength values in
            // Nueva.
            row[ _TITULO_] = Left(this.TITULO_,250);
            row[ _TIPORELACION_] = this.TIPORELACION_;
            row[ _DESCRIPCION_] = Left(this.DESCRIPCION_,1024);
            row[ _ESTADO_] = this.ESTADO_;
            row[ _CUENTA_] = this.CUENTA_;
            row[ _MOTIVO_] = this.MOTIVO_;
            row[ _PRIORIDAD_] = this.PRIORIDAD_;
            row[ _AGENTE_] = this.AGENTE_;            
        
            this.Rows.Add(row);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // With null, the first row is used. If there is none, or a conversion fails, the
                // catch swallows the exception and the remaining properties keep their old values.
                r = r ?? this.Rows[0];
                this.NUMERO_ = r[ _NUMERO_].NNInt32();
                this.TITULO_ = r[ _TITULO_].NNString();
                this.TIPORELACION_ = r[ _TIPORELACION_].NNInt32();
                this.DESCRIPCION_ = r[ _DESCRIPCION_].NNString();
                this.ESTADO_ = r[ _ESTADO_].NNInt32();
                this.CUENTA_ = r[ _CUENTA_].NNInt32();
                this.MOTIVO_ = r[ _MOTIVO_].NNInt32();
                this.PRIORIDAD_ = r[ _PRIORIDAD_].NNInt16();
                this.AGENTE_ = r[ _AGENTE_].NNInt32();
            }
            catch (Exception)
            {
            }
        }
        public CRM_RELACIONES(Entorno ENr) : base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {
            TableName = Tb_crm_relaciones;
            var c_NUMERO = Columns.Add(_NUMERO_, Type.GetType(T_INT32));
            c_NUMERO.Caption = _CAP_NUMERO_;
            c_NUMERO.AllowDBNull = false;

            var c_TITULO_ = Columns.Add(_TITULO_, Type.GetType(T_STRING));
            c_TITULO_.Caption =_CAP_TITULO_;
            c_TITULO_.MaxLength = 250;
            TITULO_ = _VACIO_;
            // TITULO_ rejects DBNull and starts as _VACIO_, so a fresh object does not hand null
            // to Left for it.
            c_TITULO_.AllowDBNull = false;

            var c_TIPORELACION_ = Columns.Add(_TIPORELACION_, Type.GetType(T_INT32));
            c_TIPORELACION_.Caption =_TIPO_;
            c_TIPORELACION_.AllowDBNull = false;

            var c_DESCRIPCION = Columns.Add(_DESCRIPCION_, Type.GetType(T_STRING));
            c_DESCRIPCION.Caption =_CAP_DESCRIPCION_;
            c_DESCRIPCION.MaxLength = 1024;
            DESCRIPCION_ = _VACIO_;

            var c_ESTADO = Columns.Add(_ESTADO_, Type.GetType(T_INT32));
            c_ESTADO.Caption =_STATUS_;
            c_ESTADO.AllowDBNull = false;

            var c_CUENTA_ = Columns.Add(_CUENTA_, Type.GetType(T_INT32));
            c_CUENTA_.Caption =_CAP_CUENTA_;
            c_CUENTA_.AllowDBNull = false;

            var c_MOTIVO_ = Columns.Add(_MOTIVO_, Type.GetType(T_INT32));
            c_MOTIVO_.Caption =_CAP_MOTIVO_;
            c_MOTIVO_.AllowDBNull = false;

            // PRIORIDAD_ is the only Int16 column. It and DESCRIPCION_ are the two columns that
            // accept DBNull.
            var c_PRIORIDAD_ = Columns.Add(_PRIORIDAD_, Type.GetType(T_INT16));
            c_PRIORIDAD_.Caption =_CAP_PRIORIDAD_;

            var c_AGENTE_ = Columns.Add(_AGENTE_, Type.GetType(T_INT32));
            c_AGENTE_.Caption =_CAP_AGENTE_;
            c_AGENTE_.AllowDBNull = false;
            

            DataColumn[] PrimaryKeyColumns = new DataColumn[1];
            PrimaryKeyColumns[0] = Columns[_NUMERO_];
            PrimaryKey = PrimaryKeyColumns;

            // CUENTA_ references _ID_CUENTA_ under _FK_CUENTA_, and the four other entries all
            // reference _NUMERO_.
            Columns[_AGENTE_].ExtendedProperties.Add(_FK_AGENTE_, _NUMERO_);
            Columns[_CUENTA_].ExtendedProperties.Add(_FK_CUENTA_, _ID_CUENTA_);
            Columns[_ESTADO_].ExtendedProperties.Add(_FK_ESTADO_, _NUMERO_);
            Columns[_MOTIVO_].ExtendedProperties.Add(_FK_MOTIVO_, _NUMERO_);
            Columns[_TIPORELACION_].ExtendedProperties.Add(_FK_TIPORELACION_, _NUMERO_);
        }
    }

}
