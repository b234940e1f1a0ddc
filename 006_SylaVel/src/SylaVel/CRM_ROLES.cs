/*
 * Maps one row of a table, with an integer NUMERO_ key and a required name of up to 40 characters,
 * to properties and back. Nueva, run by the constructor, defines both columns and the key.
 * SetTable replaces every row with one built from the properties, and SetProperty copies a given
 * row, or the first row on null, into them.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;
using static SylaVel.Constantes;

namespace SylaVel
{
    public class CRM_ROLES : Tabla
    {
        public int NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        

        public override void SetTable()
        {
            Rows.Clear();
            var row = NewRow();
            row[ _NUMERO_] = this.NUMERO_;
            row[ _NOMBRE_] = Left(this.NOMBRE_,40);            
        
            this.Rows.Add(row);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // The catch absorbs any exception, so on an empty table the properties simply keep
                // their prior values.
                r = r ?? this.Rows[0];
                this.NUMERO_ = r[ _NUMERO_].NNInt32();
                this.NOMBRE_ = r[ _NOMBRE_].NNString();
            }
            catch (Exception)
            {
            }
        }
        public CRM_ROLES(Entorno ENr) : base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {
            TableName = Tb_crm_roles;
            var c_NUMERO = Columns.Add(_NUMERO_, Type.GetType(T_INT32));
            c_NUMERO.Caption = _CAP_NUMERO_;
            c_NUMERO.AllowDBNull = false;

            var c_NOMBRE = Columns.Add(_NOMBRE_, Type.GetType(T_STRING));
            c_NOMBRE.Caption =_CAP_NOMBRE_;
            c_NOMBRE.MaxLength = 40;
            NOMBRE_ = _VACIO_;
            c_NOMBRE.AllowDBNull = false;
            

            DataColumn[] PrimaryKeyColumns = new DataColumn[1];
            PrimaryKeyColumns[0] = Columns[_NUMERO_];
            PrimaryKey = PrimaryKeyColumns;
        }
    }

}
