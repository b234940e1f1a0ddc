/*
 * Maps one row keyed by CUENTA_, so each CUENTA_ value has at most one row, holding an integer
 * ESTADO_ and a description of up to 250 characters. Nueva, run from the constructor, defines the
 * columns, the key and the reference metadata. SetTable replaces all rows with one built from the
 * properties, and SetProperty reads a given row, or the first row on null, back into them.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;
using static SylaVel.Constantes;

namespace SylaVel
{
    public class CRM_EXPEDIENTE : Tabla
    {
        public int CUENTA_ { get; set; }
        public int ESTADO_ { get; set; }
        public string DESCRIPCION_ { get; set; }
        

        public override void SetTable()
        {
            Rows.Clear();
            var row = NewRow();
            row[ _CUENTA_] = this.CUENTA_;
            row[ _ESTADO_] = this.ESTADO_;
            row[ _DESCRIPCION_] = Left(this.DESCRIPCION_,250);            
        
            this.Rows.Add(row);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // If the table is empty or a conversion fails, the catch returns quietly and the
                // properties are only partly updated.
                r = r ?? this.Rows[0];
                this.CUENTA_ = r[ _CUENTA_].NNInt32();
                this.ESTADO_ = r[ _ESTADO_].NNInt32();
                this.DESCRIPCION_ = r[ _DESCRIPCION_].NNString();
            }
            catch (Exception)
            {
            }
        }
        public CRM_EXPEDIENTE(Entorno ENr) : base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {
            TableName = Tb_crm_expediente;
            var c_CUENTA_ = Columns.Add(_CUENTA_, Type.GetType(T_INT32));
            c_CUENTA_.Caption =_CAP_CUENTA_;
            c_CUENTA_.AllowDBNull = false;

            var c_ESTADO_ = Columns.Add(_ESTADO_, Type.GetType(T_INT32));
            c_ESTADO_.Caption =_STATUS_;

            var c_DESCRIPCION_ = Columns.Add(_DESCRIPCION_, Type.GetType(T_STRING));
            c_DESCRIPCION_.Caption =_CAP_DESCRIPCION_;
            c_DESCRIPCION_.MaxLength = 250;
            DESCRIPCION_ = _VACIO_;
            

            DataColumn[] PrimaryKeyColumns = new DataColumn[1];
            PrimaryKeyColumns[0] = Columns[_CUENTA_];
            PrimaryKey = PrimaryKeyColumns;

            // The metadata pairs CUENTA_ with _ID_CUENTA_ and ESTADO_ with _NUMERO_, each under
            // its own key constant.
            Columns[_CUENTA_].ExtendedProperties.Add(_FK_CUENTA_, _ID_CUENTA_);
            Columns[_ESTADO_].ExtendedProperties.Add(_FK_ESTADO_COMERCIAL_, _NUMERO_);
        }
    }

}
