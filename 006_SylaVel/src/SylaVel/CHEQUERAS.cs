/*
 * Maps one row of the table named by Sistema.NAME_CHEQUERAS, six columns keyed by NUMERO_, to
 * typed properties and back. Construction runs Nueva to define the columns and tag CUENTA_ and
 * TIPO_ through ExtendedProperties. SetTable rebuilds the table as a single row from the
 * properties, and SetProperty reads a row, or that single row when given null, into them.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class CHEQUERAS : Tabla
    {        

        public short NUMERO_ { get; set; }
        public short CUENTA_ { get; set; }
        public int DESDE_ { get; set; }
        public int HASTA_ { get; set; }
        public short TIPO_ { get; set; }
        /// <summary>
        /// ANULAD_ is the only column that allows null, yet SetTable always writes the property,
        /// which is default(DateTime) when never set.
        /// </summary>
        public DateTime ANULAD_ { get; set; }
                
        /// <summary>
        /// Nothing here passes through Left, because this table defines no string columns.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();

            DataRow r = NewRow();            
            r[Sistema.CHEQUERAS_NUMERO_] = NUMERO_;
            r[Sistema.CHEQUERAS_CUENTA_] = CUENTA_;
            r[Sistema.CHEQUERAS_DESDE_] = DESDE_;
            r[Sistema.CHEQUERAS_HASTA_] = HASTA_;
            r[Sistema.CHEQUERAS_TIPO_] = TIPO_;
            r[Sistema.CHEQUERAS_ANULAD_] = ANULAD_;
            Rows.Add(r);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // Passing a row from another source fills the properties from it; passing null
                // reads the row SetTable left in Rows[0].
                if (r == null) r = Rows[0];
                NUMERO_ = FuncionesComunes.NNInt16(r[Sistema.CHEQUERAS_NUMERO_]);
                CUENTA_ = FuncionesComunes.NNInt16(r[Sistema.CHEQUERAS_CUENTA_]);
                DESDE_ = FuncionesComunes.NNInt32(r[Sistema.CHEQUERAS_DESDE_]);
                HASTA_ = FuncionesComunes.NNInt32(r[Sistema.CHEQUERAS_HASTA_]);
                TIPO_ = FuncionesComunes.NNInt16(r[Sistema.CHEQUERAS_TIPO_]);
                ANULAD_ = FuncionesComunes.NNDateTime(r[Sistema.CHEQUERAS_ANULAD_]);                            
            }
            catch (Exception ex) { };
        }

        public CHEQUERAS(Entorno ENr) : base(ENr) { Nueva(); }            

        private void Nueva()
        {
            TableName = Sistema.NAME_CHEQUERAS;
            DataColumn c;
            c = Columns.Add(Sistema.CHEQUERAS_NUMERO_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.IDMOV; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CHEQUERAS_CUENTA_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.CUENTAC; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CHEQUERAS_DESDE_, Type.GetType(Sistema.RINTEG_TYPE)); c.Caption = Sistema.DESDE_C; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CHEQUERAS_HASTA_, Type.GetType(Sistema.RINTEG_TYPE)); c.Caption = Sistema.HASTAC; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CHEQUERAS_TIPO_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.TIPOCH; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CHEQUERAS_ANULAD_, Type.GetType(Sistema.DATETIME_TYPE)); c.Caption = Sistema.ANULADC;
            DataColumn[] pk = new DataColumn[1];
            pk[0] = Columns[Sistema.CHEQUERAS_NUMERO_];
            PrimaryKey = pk;

            //Propiedades Extendidas Status
            Columns[Sistema.CHEQUERAS_CUENTA_].ExtendedProperties.Add(Sistema.STATUSFTP_CUENTAS, Sistema.CHEQUERAS_NUMERO_);
            // As with CUENTA_ above, the entry's key is a Sistema status constant and its stored
            // value is the name of the NUMERO_ column.
            Columns[Sistema.CHEQUERAS_TIPO_].ExtendedProperties.Add(Sistema.STATUSCHEQ_TIPOS, Sistema.CHEQUERAS_NUMERO_);
        }

    }

}
