/*
 * Describes a single-row table of equipment records keyed by a 32-character ID, and moves data
 * between its properties and that row. The constructor runs Nueva to build the columns, captions,
 * length limits and primary key, so SetTable and SetProperty can address columns by name
 * afterwards. SetTable replaces the table's contents with one row built from the properties.
 * SetProperty copies a row back into them, or the first row when given null.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;
using static SylaVel.Constantes;

namespace SylaVel
{
    public class CRM_EQUIPOS : Tabla
    {
        public string ID_ { get; set; }
        public string DESCRI_ { get; set; }
        public Int16 ESTADO_ { get; set; }
        public Int16 INTERN_ { get; set; }
        public string NOMBRE_ { get; set; }
        public string ANYDES_ { get; set; }

        public override void SetTable()
        {
            // Clearing first leaves exactly one row afterwards, so the ID primary key cannot
            // collide with a row left from an earlier call.
            Rows.Clear();
            var row = NewRow();
            // Each Left length equals the MaxLength given to that column in Nueva, e.g. 512 for
            // DESCRI_, so change both together when a limit changes.
            row[ _ID_] = Left(this.ID_,32);
            row[ _DESCRI_] = Left(this.DESCRI_,512);
            row[ _ESTADO_] = this.ESTADO_;
            row[ _INTERN_] = this.INTERN_;
            row[ _NOMBRE_] = Left(this.NOMBRE_,40);
            row[ _ANYDES_] = Left(this.ANYDES_,100);            
            this.Rows.Add(row);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // With no row given, the first stored row is read. On an empty table, or if a
                // conversion throws, the catch ends the copy quietly, and later properties keep
                // their previous values.
                r = r ?? this.Rows[0];
                this.ID_ = r[ _ID_].NNString();
                this.DESCRI_ = r[ _DESCRI_].NNString();
                this.ESTADO_ = r[ _ESTADO_].NNInt16();
                this.INTERN_ = r[ _INTERN_].NNInt16();
                this.NOMBRE_ = r[ _NOMBRE_].NNString();
                this.ANYDES_ = r[ _ANYDES_].NNString();
            }
            catch (Exception)
            {
            }
        }
        public CRM_EQUIPOS(Entorno ENr) : base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {
            TableName = Tb_crm_equipos;
            var c_ID = Columns.Add(_ID_, Type.GetType(T_STRING));
            c_ID.Caption = _CDIST_ID_;
            c_ID.MaxLength = 32;
            this.ID_ = _VACIO_;
            c_ID.AllowDBNull = false;

            var c_DESCRI = Columns.Add(_DESCRI_, Type.GetType(T_STRING));
            c_DESCRI.Caption = _CAP_DESCRI_;
            c_DESCRI.MaxLength = 512;
            this.DESCRI_ = _VACIO_;

            var c_ESTADO = Columns.Add(_ESTADO_, Type.GetType(T_INT16));
            c_ESTADO.Caption =_STATUS_;

            var c_INTERN = Columns.Add(_INTERN_, Type.GetType(T_INT16));
            c_INTERN.Caption =_MIEQUIPO_;

            var c_NOMBRE = Columns.Add(_NOMBRE_, Type.GetType(T_STRING));
            c_NOMBRE.Caption =_CAP_NOMBRE_;
            c_NOMBRE.MaxLength = 40;
            this.NOMBRE_ = _VACIO_;

            var c_ANYDES = Columns.Add(_ANYDES_, Type.GetType(T_STRING));
            c_ANYDES.Caption =_ANYDESK_ID_;
            c_ANYDES.MaxLength = 100;
            this.ANYDES_ = _VACIO_;

            DataColumn[] PrimaryKeyColumns = new DataColumn[1];
            PrimaryKeyColumns[0] = Columns[_ID_];
            PrimaryKey = PrimaryKeyColumns;
        }
    }

}
