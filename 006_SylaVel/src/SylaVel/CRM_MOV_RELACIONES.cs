/*
 * Maps one row keyed by the integer NUMERO_, holding seven further integer values and a timestamp,
 * to properties and back. No column here is a string, so SetTable writes every value directly
 * without Left. Nueva, called by the constructor, defines the columns, the key and reference
 * metadata on six columns. SetTable replaces the table's rows with the single row built from the
 * properties, and SetProperty reads a given row, or the first row on null, back into them.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;
using static SylaVel.Constantes;

namespace SylaVel
{
    public class CRM_MOV_RELACIONES : Tabla
    {
        public int NUMERO_ { get; set; }
        public int RELACION_ { get; set; }
        public DateTime FECHAHORA_ { get; set; }
        public int ESTADO_ { get; set; }
        public int CUENTA_ { get; set; }
        public int CONTACTO_ { get; set; }
        public int AGENTE_ { get; set; }
        public int ORIGEN_ { get; set; }
        public Int16 INTERNO_ { get; set; }
        

        public override void SetTable()
        {
            // Clearing first keeps the table at one row, so the NUMERO_ key cannot duplicate a row
            // left from an earlier call.
            Rows.Clear();
            var row = NewRow();
            row[ _NUMERO_] = this.NUMERO_;
            row[ _RELACION_] = this.RELACION_;
            row[ _FECHAHORA_] = this.FECHAHORA_;
            row[ _ESTADO_] = this.ESTADO_;
            row[ _CUENTA_] = this.CUENTA_;
            row[ _CONTACTO_] = this.CONTACTO_;
            row[ _AGENTE_] = this.AGENTE_;
            row[ _ORIGEN_] = this.ORIGEN_;
            // INTERNO_ is an Int16 property written to an Int16 column and read back with NNInt16,
            // so all three must change together.
            row[ _INTERNO_] = this.INTERNO_;            
        
            this.Rows.Add(row);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // A null row means the first stored row. An empty table or a failed conversion
                // lands in the catch, which returns with the later properties unchanged.
                r = r ?? this.Rows[0];
                this.NUMERO_ = r[ _NUMERO_].NNInt32();
                this.RELACION_ = r[ _RELACION_].NNInt32();
                this.FECHAHORA_ = r[ _FECHAHORA_].NNDateTime();
                this.ESTADO_ = r[ _ESTADO_].NNInt32();
                this.CUENTA_ = r[ _CUENTA_].NNInt32();
                this.CONTACTO_ = r[ _CONTACTO_].NNInt32();
                this.AGENTE_ = r[ _AGENTE_].NNInt32();
                this.ORIGEN_ = r[ _ORIGEN_].NNInt32();
                this.INTERNO_ = r[ _INTERNO_].NNInt16();
            }
            catch (Exception)
            {
            }
        }
        public CRM_MOV_RELACIONES(Entorno ENr) : base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {
            TableName = Tb_crm_mov_relaciones;
            var c_NUMERO = Columns.Add(_NUMERO_, Type.GetType(T_INT32));
            c_NUMERO.Caption = _CAP_NUMERO_;
            // Only NUMERO_ rejects DBNull here, though SetTable always writes every column from
            // non-nullable properties.
            c_NUMERO.AllowDBNull = false;

            var c_RELACION = Columns.Add(_RELACION_, Type.GetType(T_INT32));
            c_RELACION.Caption =_CAP_RELACION_;

            var c_FECHAHORA = Columns.Add(_FECHAHORA_, Type.GetType(T_DATETIME));
            c_FECHAHORA.Caption =_CAP_FECHAHORA_;

            var c_ESTADO = Columns.Add(_ESTADO_, Type.GetType(T_INT32));
            c_ESTADO.Caption =_STATUS_;

            var c_CUENTA = Columns.Add(_CUENTA_, Type.GetType(T_INT32));
            c_CUENTA.Caption =_CAP_CUENTA_;

            var c_CONTACTO = Columns.Add(_CONTACTO_, Type.GetType(T_INT32));
            c_CONTACTO.Caption =_CAP_CONTACTO_;

            var c_AGENTE = Columns.Add(_AGENTE_, Type.GetType(T_INT32));
            c_AGENTE.Caption =_CAP_AGENTE_;

            var c_ORIGEN = Columns.Add(_ORIGEN_, Type.GetType(T_INT32));
            c_ORIGEN.Caption =_CAP_ORIGEN_;

            var c_INTERNO = Columns.Add(_INTERNO_, Type.GetType(T_INT16));
            c_INTERNO.Caption =_CAP_INTERNO_;
            

            DataColumn[] PrimaryKeyColumns = new DataColumn[1];
            PrimaryKeyColumns[0] = Columns[_NUMERO_];
            PrimaryKey = PrimaryKeyColumns;

            // Each entry stores a key constant with the name of a referenced column. CUENTA_ and
            // CONTACTO_ share _FK_CONTACTO_, naming _CUENTA_ and _CONTACTO_ respectively, while
            // the other four name _NUMERO_.
            Columns[_AGENTE_].ExtendedProperties.Add(_FK_AGENTE_, _NUMERO_);
            Columns[_CUENTA_].ExtendedProperties.Add(_FK_CONTACTO_, _CUENTA_);
            Columns[_CONTACTO_].ExtendedProperties.Add(_FK_CONTACTO_, _CONTACTO_);
            Columns[_ESTADO_].ExtendedProperties.Add(_FK_ESTADO_, _NUMERO_);
            Columns[_ORIGEN_].ExtendedProperties.Add(_FK_ORIGEN_, _NUMERO_);
            Columns[_RELACION_].ExtendedProperties.Add(_FK_RELACION_, _NUMERO_);
        }
    }

}
