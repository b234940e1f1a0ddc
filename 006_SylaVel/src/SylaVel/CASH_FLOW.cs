/*
 * Maps one row of the sixteen-column table named by Sistema.NAME_CASH_FLOW to typed properties and
 * back. The constructor calls Nueva to define the columns with their captions, size limits and
 * null rules, a single-column key on CODIGO_, and an ExtendedProperties entry on TIPCAS_. SetTable
 * turns the current property values into the table's only row. SetProperty reads a given row, or
 * that only row when passed null, back into the properties through the FuncionesComunes
 * converters. SQLLIS_, SQLVEN_, SQLDIA_ and LISDIA_ allow up to 4096 characters, and the other
 * text columns allow 10 to 100.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class CASH_FLOW : Tabla
    {
        public string CODIGO_ { get; set; }        
        public short ORDEN_ { get; set; }
        public string DESCRI_ { get; set; }
        public short TITULO_ { get; set; }
        public string COLOR_ { get; set; }
        public string SQLLIS_ { get; set; }
        public string SQLVEN_ { get; set; }
        public short TIPCAS_ { get; set; }
        public short FORMUL_ { get; set; }
        public string CAMTOT_ { get; set; }
        public string SQLDIA_ { get; set; }
        public short ACUTOT_ { get; set; }
        public string LISDIA_ { get; set; }
        public short BOLD_ { get; set; }
        public short TAMANO_ { get; set; }
        public string LETRA_ { get; set; }                
               
        /// <summary>
        /// Builds a one-row snapshot. Clearing first leaves only this row afterwards. The non-null
        /// columns ORDEN_ and TIPCAS_ always get a value, because short properties default to 0
        /// rather than null. CODIGO_ and DESCRI_ start from Sistema.String_Empty in Nueva.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();

            DataRow r = NewRow();            
            // Each Left length equals the MaxLength set in Nueva: 10 for CODIGO_ and CAMTOT_, 100
            // for DESCRI_, 20 for COLOR_ and LETRA_, and 4096 for the four long text fields.
            // Change both together, because the column refuses a longer string.
            r[Sistema.CASH_CODIGO_] = FuncionesComunes.Left(CODIGO_, 10);
            r[Sistema.CASH_ORDEN_] = ORDEN_;
            r[Sistema.CASH_DESCRI_] = FuncionesComunes.Left(DESCRI_ ,100);
            r[Sistema.CASH_TITULO_] = TITULO_;
            r[Sistema.CASH_COLOR_] = FuncionesComunes.Left(COLOR_    , 20);
            r[Sistema.CASH_SQLLIS_] = FuncionesComunes.Left(SQLLIS_   ,4096);
            r[Sistema.CASH_SQLVEN_] = FuncionesComunes.Left(SQLVEN_   ,4096);
            r[Sistema.CASH_TIPCAS_] = TIPCAS_;
            r[Sistema.CASH_FORMUL_] = FORMUL_;
            r[Sistema.CASH_CAMTOT_] = FuncionesComunes.Left(CAMTOT_ ,10);
            r[Sistema.CASH_SQLDIA_] = FuncionesComunes.Left(SQLDIA_   ,4096);
            r[Sistema.CASH_ACUTOT_] = ACUTOT_;
            r[Sistema.CASH_LISDIA_] = FuncionesComunes.Left(LISDIA_   ,4096);
            r[Sistema.CASH_BOLD_] = BOLD_;
            r[Sistema.CASH_TAMANO_] = TAMANO_;
            r[Sistema.CASH_LETRA_] = FuncionesComunes.Left(LETRA_   ,20);
            Rows.Add(r);
        }
        /// <summary>
        /// Copies in column order, and the catch swallows any failure. A bad value at TIPCAS_, for
        /// example, leaves CODIGO_ through SQLVEN_ updated and the later properties at their
        /// previous values.
        /// </summary>
        public override void SetProperty(DataRow r)
        {
            try
            {
                if (r == null) r = Rows[0];
                CODIGO_ = FuncionesComunes.NNString(r[Sistema.CASH_CODIGO_]);
                ORDEN_ = FuncionesComunes.NNInt16(r[Sistema.CASH_ORDEN_]);
                DESCRI_ = FuncionesComunes.NNString(r[Sistema.CASH_DESCRI_]);
                TITULO_ = FuncionesComunes.NNInt16(r[Sistema.CASH_TITULO_]);
                COLOR_ = FuncionesComunes.NNString(r[Sistema.CASH_COLOR_]);
                SQLLIS_ = FuncionesComunes.NNString(r[Sistema.CASH_SQLLIS_]);
                SQLVEN_ = FuncionesComunes.NNString(r[Sistema.CASH_SQLVEN_]);
                TIPCAS_ = FuncionesComunes.NNInt16(r[Sistema.CASH_TIPCAS_]);
                FORMUL_ = FuncionesComunes.NNInt16(r[Sistema.CASH_FORMUL_]);
                CAMTOT_ = FuncionesComunes.NNString(r[Sistema.CASH_CAMTOT_]);
                SQLDIA_ = FuncionesComunes.NNString(r[Sistema.CASH_SQLDIA_]);
                ACUTOT_ = FuncionesComunes.NNInt16(r[Sistema.CASH_ACUTOT_]);
                LISDIA_ = FuncionesComunes.NNString(r[Sistema.CASH_LISDIA_]);
                BOLD_ = FuncionesComunes.NNInt16(r[Sistema.CASH_BOLD_]);
                TAMANO_ = FuncionesComunes.NNInt16(r[Sistema.CASH_TAMANO_]);
                LETRA_ = FuncionesComunes.NNString(r[Sistema.CASH_LETRA_]);                            
            }
            catch (Exception ex) { };
        }

        public CASH_FLOW(Entorno ENr) : base(ENr) { Nueva(); }

        /// <summary>
        /// Runs once, from the constructor. Calling it again on the same instance would throw,
        /// because Columns.Add rejects a duplicate column name and ExtendedProperties.Add rejects a
        /// duplicate key.
        /// </summary>
        private void Nueva()
        {
            TableName = Sistema.NAME_CASH_FLOW;
            DataColumn c;
            // Besides defining each column, Nueva gives every string property its starting value,
            // so SetTable can hand them to Left before a caller has assigned anything.
            c = Columns.Add(Sistema.CASH_CODIGO_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.COD_ARTIC; c.MaxLength = 10; CODIGO_ = Sistema.String_Empty; c.AllowDBNull = false;
            c = Columns.Add(Sistema.CASH_ORDEN_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.ORDENC; c.AllowDBNull = false;
            c = Columns.Add(Sistema.CASH_DESCRI_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.DESCRIPCION; c.MaxLength = 100; DESCRI_ = Sistema.String_Empty; c.AllowDBNull = false;
            c = Columns.Add(Sistema.CASH_TITULO_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.TITULOC;
            c = Columns.Add(Sistema.CASH_COLOR_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.COLORC; c.MaxLength = 20; COLOR_ = Sistema.String_Empty;
            c = Columns.Add(Sistema.CASH_SQLLIS_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.SQLLISTADO; c.MaxLength = 4096; SQLLIS_ = Sistema.String_Empty;
            c = Columns.Add(Sistema.CASH_SQLVEN_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.SQLVENCIAL; c.MaxLength = 4096; SQLVEN_ = Sistema.String_Empty;
            c = Columns.Add(Sistema.CASH_TIPCAS_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.TIPCAS_; c.AllowDBNull = false;
            c = Columns.Add(Sistema.CASH_FORMUL_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.FORMUL_;
            c = Columns.Add(Sistema.CASH_CAMTOT_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.CAMTOT_; c.MaxLength = 10; CAMTOT_ = Sistema.String_Empty;
            c = Columns.Add(Sistema.CASH_SQLDIA_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.SQLDIARIO; c.MaxLength = 4096; SQLDIA_ = Sistema.String_Empty;
            c = Columns.Add(Sistema.CASH_ACUTOT_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.ACUTOTC;            
            c = Columns.Add(Sistema.CASH_LISDIA_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.LISDIARIO; c.MaxLength = 4096; LISDIA_ = Sistema.String_Empty;
            c = Columns.Add(Sistema.CASH_BOLD_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.BOLD__;
            c = Columns.Add(Sistema.CASH_TAMANO_, Type.GetType(Sistema.NUMBER_TYPE)); c.Caption = Sistema.TAMANO_;
            c = Columns.Add(Sistema.CASH_LETRA_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.LETRA_; c.MaxLength = 20; LETRA_ = Sistema.String_Empty;
            // CODIGO_ is the only key column, so a second row with code "X1" would be rejected.
            // SetTable's Clear already keeps the table to one row.
            DataColumn[] pk = new DataColumn[1];
            pk[0] = Columns[Sistema.CASH_CODIGO_];
            PrimaryKey = pk;

            //Propiedades Extendidas Status
            Columns[Sistema.CASH_TIPCAS_].ExtendedProperties.Add(Sistema.ListStatus, Sistema.STATUSCASH_TIPCAS);
        }
    }

}
