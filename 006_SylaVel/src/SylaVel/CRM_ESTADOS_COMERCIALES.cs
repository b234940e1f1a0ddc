/*
 * Maps one row of a two-column table, an integer NUMERO_ key and a name of at most 40 characters,
 * to properties and back. The constructor runs Nueva first to define the columns. SetTable then
 * replaces all rows with one built from the properties, and SetProperty reads a given row, or the
 * first row when passed null.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;
using static SylaVel.Constantes;

namespace SylaVel
{
    public class CRM_ESTADOS_COMERCIALES : Tabla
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
                // Exceptions, such as reading Rows[0] of an empty table, are caught and ignored,
                // so the properties keep their previous values.
                r = r ?? this.Rows[0];
                this.NUMERO_ = r[ _NUMERO_].NNInt32();
                this.NOMBRE_ = r[ _NOMBRE_].NNString();
            }
            catch (Exception)
            {
            }
        }
        public CRM_ESTADOS_COMERCIALES(Entorno ENr) : base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {
            TableName = Tb_crm_estados_comerciales;
            var c_NUMERO = Columns.Add(_NUMERO_, Type.GetType(T_INT32));
            c_NUMERO.Caption = _CAP_NUMERO_;
            c_NUMERO.AllowDBNull = false;

            var c_NOMBRE = Columns.Add(_NOMBRE_, Type.GetType(T_STRING));
            c_NOMBRE.Caption =_CAP_NOMBRE_;
            c_NOMBRE.MaxLength = 40;
            NOMBRE_ = _VACIO_;
            

            DataColumn[] PrimaryKeyColumns = new DataColumn[1];
            PrimaryKeyColumns[0] = Columns[_NUMERO_];
            PrimaryKey = PrimaryKeyColumns;
        }
    }

}
