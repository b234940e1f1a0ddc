/*
 * Maps one row of an event table, keyed by the integer NUMERO_, to typed properties and back. The
 * constructor runs Nueva to define the columns, their captions and length limits, the primary key,
 * and reference metadata on four columns; SetTable and SetProperty rely on those column names
 * existing. SetTable rebuilds the table as a single row from the properties. SetProperty fills the
 * properties from a given row, or from the first row when passed null.
 */
using System;
using System.Data;
using Comunes;
using static Comunes.FuncionesComunes;
using static SylaVel.Constantes;

namespace SylaVel
{
    public class CRM_EQUIPOS_EVENTS : Tabla
    {
        public int NUMERO_ { get; set; }
        public DateTime FECHAHORA_ { get; set; }
        public string EQUIPO_ID_ { get; set; }
        public int CUENTA_ { get; set; }
        public int SUCURSAL_ { get; set; }
        public int NROSER_ { get; set; }
        public string VERSION_ { get; set; }
        public string USUARIO_ { get; set; }
        public string BASE_ { get; set; }
        public string IPPUBLICA_ { get; set; }
        public double LATITUD_ { get; set; }
        public double LONGITUD_ { get; set; }
        public string URLAPI_ { get; set; }
        public string URLWEB_ { get; set; }
        

        public override void SetTable()
        {
            // Emptying the rows first means the table ends with only this row, so the NUMERO_ key
            // never clashes with a leftover row.
            Rows.Clear();
            var row = NewRow();
            row[ _NUMERO_] = this.NUMERO_;
            row[ _FECHAHORA_] = this.FECHAHORA_;
            // String values go through Left with the same lengths that Nueva sets as MaxLength:
            // 32, 20, 20, 100, 40, 250 and 250. A change to a column limit needs the matching
            // change here.
            row[ _EQUIPO_ID_] = Left(this.EQUIPO_ID_,32);
            row[ _CUENTA_] = this.CUENTA_;
            row[ _SUCURSAL_] = this.SUCURSAL_;
            row[ _NROSER_] = this.NROSER_;
            row[ _VERSION_] = Left(this.VERSION_,20);
            row[ _USUARIO_] = Left(this.USUARIO_,20);
            row[ _BASE_] = Left(this.BASE_,100);
            row[ _IPPUBLICA_] = Left(this.IPPUBLICA_,40);
            // LATITUD_ and LONGITUD_ are written as doubles with no range check.
            row[ _LATITUD_] = this.LATITUD_;
            row[ _LONGITUD_] = this.LONGITUD_;
            row[ _URLAPI_] = Left(this.URLAPI_,250);
            row[ _URLWEB_] = Left(this.URLWEB_,250);            
        
            this.Rows.Add(row);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // A null argument falls back to the first row. An empty table or a failing
                // conversion throws inside the try, and the catch ends the copy there: properties
                // already assigned keep their new values and the rest keep their old ones.
                r = r ?? this.Rows[0];
                this.NUMERO_ = r[ _NUMERO_].NNInt32();
                this.FECHAHORA_ = r[ _FECHAHORA_].NNDateTime();
                this.EQUIPO_ID_ = r[ _EQUIPO_ID_].NNString();
                this.CUENTA_ = r[ _CUENTA_].NNInt32();
                this.SUCURSAL_ = r[ _SUCURSAL_].NNInt32();
                this.NROSER_ = r[ _NROSER_].NNInt32();
                this.VERSION_ = r[ _VERSION_].NNString();
                this.USUARIO_ = r[ _USUARIO_].NNString();
                this.BASE_ = r[ _BASE_].NNString();
                this.IPPUBLICA_ = r[ _IPPUBLICA_].NNString();
                this.LATITUD_ = r[ _LATITUD_].NNDouble();
                this.LONGITUD_ = r[ _LONGITUD_].NNDouble();
                this.URLAPI_ = r[ _URLAPI_].NNString();
                this.URLWEB_ = r[ _URLWEB_].NNString();
            }
            catch (Exception)
            {
            }
        }
        public CRM_EQUIPOS_EVENTS(Entorno ENr) : base(ENr)
        {
            Nueva();
        }
        private void Nueva()
        {
            TableName = Tb_crm_equipos_events;
            var c_NUMERO = Columns.Add(_NUMERO_, Type.GetType(T_INT32));
            c_NUMERO.Caption = _CAP_NUMERO_;
            // NUMERO_, CUENTA_, SUCURSAL_ and NROSER_ reject DBNull. The int properties always
            // supply a value, 0 if never set, so SetTable fills these columns in every case.
            c_NUMERO.AllowDBNull = false;

            var c_FECHAHORA = Columns.Add(_FECHAHORA_, Type.GetType(T_DATETIME));
            c_FECHAHORA.Caption =_CAP_FECHAHORA_;

            var c_EQUIPO_ID_ = Columns.Add(_EQUIPO_ID_, Type.GetType(T_STRING));
            c_EQUIPO_ID_.Caption =_EQUIPO_;
            c_EQUIPO_ID_.MaxLength = 32;
            // Non-key string properties start as _VACIO_, so SetTable on a fresh object passes
            // that value, not null, to Left for each string column.
            this.EQUIPO_ID_ = _VACIO_;

            var c_CUENTA_ = Columns.Add(_CUENTA_, Type.GetType(T_INT32));
            c_CUENTA_.Caption =_CAP_CUENTA_;
            c_CUENTA_.AllowDBNull = false;

            var c_SUCURSAL_ = Columns.Add(_SUCURSAL_, Type.GetType(T_INT32));
            c_SUCURSAL_.Caption =_CAP_SUCURSAL_;
            c_SUCURSAL_.AllowDBNull = false;

            var c_NROSER_ = Columns.Add(_NROSER_, Type.GetType(T_INT32));
            c_NROSER_.Caption =_CAP_NROSER_;
            c_NROSER_.AllowDBNull = false;

            var c_VERSION_ = Columns.Add(_VERSION_, Type.GetType(T_STRING));
            c_VERSION_.Caption =_CAP_VERSION_;
            c_VERSION_.MaxLength = 20;
            this.VERSION_ = _VACIO_;

            var c_USUARIO_ = Columns.Add(_USUARIO_, Type.GetType(T_STRING));
            c_USUARIO_.Caption =_USARIO_;
            c_USUARIO_.MaxLength = 20;
            this.USUARIO_ = _VACIO_;

            var c_BASE = Columns.Add(_BASE_, Type.GetType(T_STRING));
            c_BASE.Caption =_SERIE_;
            c_BASE.MaxLength = 100;
            this.BASE_ = _VACIO_;

            var c_IPPUBLICA = Columns.Add(_IPPUBLICA_, Type.GetType(T_STRING));
            c_IPPUBLICA.Caption =_CAP_IPPUBLICA_;
            c_IPPUBLICA.MaxLength = 40;
            this.IPPUBLICA_ = _VACIO_;

            var c_LATITUD = Columns.Add(_LATITUD_, Type.GetType(T_DOUBLE));
            c_LATITUD.Caption =_CAP_LATITUD_;

            var c_LONGITUD = Columns.Add(_LONGITUD_, Type.GetType(T_DOUBLE));
            c_LONGITUD.Caption =_CAP_LONGITUD_;

            var c_URLAPI = Columns.Add(_URLAPI_, Type.GetType(T_STRING));
            c_URLAPI.Caption =_CAP_URLAPI_;
            c_URLAPI.MaxLength = 250;
            this.URLAPI_ = _VACIO_;

            var c_URLWEB = Columns.Add(_URLWEB_, Type.GetType(T_STRING));
            c_URLWEB.Caption =_CAP_URLWEB_;
            c_URLWEB.MaxLength = 250;
            this.URLWEB_ = _VACIO_;
            

            // The primary key is only NUMERO_, so the event number alone identifies a row.
            DataColumn[] PrimaryKeyColumns = new DataColumn[1];
            PrimaryKeyColumns[0] = Columns[_NUMERO_];
            PrimaryKey = PrimaryKeyColumns;

            // Each entry records, as column metadata, a key constant paired with the name of a
            // referenced column. CUENTA_ and SUCURSAL_ both use _FK_SUCURSAL_, naming _CUENTA_ and
            // _NUMERO_ respectively.
            Columns[_EQUIPO_ID_].ExtendedProperties.Add(_TABLA_, _ID_);
            Columns[_NROSER_].ExtendedProperties.Add(_FK_NROSER_, _NUMERO_);
            Columns[_SUCURSAL_].ExtendedProperties.Add(_FK_SUCURSAL_, _NUMERO_);
            Columns[_CUENTA_].ExtendedProperties.Add(_FK_SUCURSAL_, _CUENTA_);
        }
    }

}
