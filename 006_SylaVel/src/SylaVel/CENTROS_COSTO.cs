/*
 * Maps one row of the table named by Sistema.NAME_CENTROS_COSTO, seven columns keyed by NUMERO_,
 * to typed properties and back. The constructor runs Nueva to build the schema and attach
 * ExtendedProperties entries to CUENTA_ and UNINEG_. SetTable replaces the table's contents with
 * one row built from the properties. SetProperty copies a row, defaulting to that one, into the
 * properties.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class CENTROS_COSTO : Tabla
    {

        public short NUMERO_ { get; set; }
        public string NOMBRE_ { get; set; }
        /// <summary>
        /// DESHAB_ and ESVENTA_ are bools read through NNBoolean. Their columns allow null, but
        /// SetTable always writes the property value, which is false when unset.
        /// </summary>
        public bool DESHAB_ { get; set; }
        public short UNINEG_ { get; set; }
        public int CUENTA_ { get; set; }
        public bool ESVENTA_ { get; set; }
        public string OBSERV_ { get; set; }

        public override void SetTable()
        {
            Rows.Clear();

            DataRow r = NewRow();            
            r[Sistema.CENTRC_NUMERO_] = NUMERO_;
            // The Left lengths 40 and 100 match the MaxLength of NOMBRE_ and OBSERV_ set in Nueva.
            r[Sistema.CENTRC_NOMBRE_] = FuncionesComunes.Left(NOMBRE_, 40);
            r[Sistema.CENTRC_DESHAB_] = DESHAB_;
            r[Sistema.CENTRC_UNINEG_] = UNINEG_;
            r[Sistema.CENTRC_CUENTA_] = CUENTA_;
            r[Sistema.CENTRC_ESVENTA_] = ESVENTA_;
            r[Sistema.CENTRC_OBSERV_] = FuncionesComunes.Left(OBSERV_, 100);
            Rows.Add(r);
        }
        /// <summary>
        /// Null selects the single row left by SetTable. An exception anywhere stops the copy
        /// silently, with the earlier properties already overwritten.
        /// </summary>
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[Sistema.CENTRC_NUMERO_]);
                NOMBRE_ = FuncionesComunes.NNString(r[Sistema.CENTRC_NOMBRE_]);
                DESHAB_ = FuncionesComunes.NNBoolean(r[Sistema.CENTRC_DESHAB_]);
                UNINEG_ = FuncionesComunes.NNInt16(r[Sistema.CENTRC_UNINEG_]);
                CUENTA_ = FuncionesComunes.NNInt32(r[Sistema.CENTRC_CUENTA_]);
                ESVENTA_ = FuncionesComunes.NNBoolean(r[Sistema.CENTRC_ESVENTA_]);
                OBSERV_ = FuncionesComunes.NNString(r[Sistema.CENTRC_OBSERV_]);                            
            }
            catch (Exception ex) { };
        }

        public CENTROS_COSTO(Entorno ENr) : base(ENr) { Nueva(); }            

        private void Nueva()
        {
            TableName = Sistema.NAME_CENTROS_COSTO;
            DataColumn c;
            c = Columns.Add(Sistema.CENTRC_NUMERO_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.CENTRODC; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CENTRC_NOMBRE_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.CENTROC_N; c.MaxLength = 40; NOMBRE_ = Sistema.String_Empty;
            c = Columns.Add(Sistema.CENTRC_DESHAB_, Type.GetType(Sistema.LOGICL_TYPE)); c.Caption = Sistema.DESHBIC;
            // UNINEG_ and CUENTA_ are non-null although neither is part of the key. As value-type
            // properties they always supply a number, 0 when unset.
            c = Columns.Add(Sistema.CENTRC_UNINEG_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.UNINEG_; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CENTRC_CUENTA_, Type.GetType(Sistema.RINTEG_TYPE)); c.Caption = Sistema.CUENTAC; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CENTRC_ESVENTA_, Type.GetType(Sistema.LOGICL_TYPE)); c.Caption = Sistema.ESVENTAC;
            c = Columns.Add(Sistema.CENTRC_OBSERV_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.OBSEVAC; c.MaxLength = 100; OBSERV_ = Sistema.String_Empty;
            DataColumn[] pk = new DataColumn[1];
            pk[0] = Columns[Sistema.CENTRC_NUMERO_];
            PrimaryKey = pk;

            //Propiedades Extendidas Status
            Columns[Sistema.CENTRC_CUENTA_].ExtendedProperties.Add(Sistema.ForeignStatus, Sistema.STATUSFTP_PLANCTAS);
            Columns[Sistema.CENTRC_UNINEG_].ExtendedProperties.Add(Sistema.TablaParent, Sistema.STATUTPS_UNINEGO);
        }
    }

}
