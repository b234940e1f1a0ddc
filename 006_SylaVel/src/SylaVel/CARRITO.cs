/*
 * Maps one row of the table named by Sistema.NAME_CARRITO to typed properties and back. The
 * constructor runs Nueva, which builds the six columns, a three-column primary key and
 * ExtendedProperties entries. SetTable then writes the current property values into a single fresh
 * row. SetProperty copies a row, by default that single row, back into the properties. All three
 * methods index columns by the same Sistema constants, so a name changed in one must change in
 * all.
 */
using System;
using System.Data;
using Comunes;

namespace SylaVel
{
    public class CARRITO : Tabla
    {
        public int CLIENTE_ { get; set; }
        public string IDSESSION_ { get; set; }
        public string CODART_ { get; set; }
        public decimal CANTID_ { get; set; }
        public DateTime FECHA_ { get; set; }
        public TimeSpan HORA_ { get; set; }        
               
        /// <summary>
        /// Rows.Clear runs first so the table never holds more than the row built here; any rows
        /// loaded earlier are discarded, and the three-part key cannot clash with a leftover row.
        /// </summary>
        public override void SetTable()
        {
            Rows.Clear();

            DataRow r = NewRow();            
            r[Sistema.CARRITO_CLIENTE_] = CLIENTE_;
            // The lengths given to Left match the MaxLength set in Nueva (40 here, 20 for
            // CODART_), because a column refuses a longer string on assignment.
            r[Sistema.CARRITO_IDSESSION_] = FuncionesComunes.Left(IDSESSION_, 40);
            r[Sistema.CARRITO_CODART_] = FuncionesComunes.Left(CODART_, 20);
            r[Sistema.CARRITO_CANTID_] = CANTID_;
            r[Sistema.CARRITO_FECHA_] = FECHA_;
            r[Sistema.CARRITO_HORA_] = HORA_;
            Rows.Add(r);
        }
        public override void SetProperty(DataRow r)
        {
            try
            {
                // A null argument means the row SetTable built; with an empty table Rows[0]
                // throws, the catch absorbs it, and every property keeps its previous value.
                if (r == null) r = Rows[0];
                CLIENTE_ = FuncionesComunes.NNInt32(r[Sistema.CARRITO_CLIENTE_]);
                IDSESSION_ = FuncionesComunes.NNString(r[Sistema.CARRITO_IDSESSION_]);
                CODART_ = FuncionesComunes.NNString(r[Sistema.CARRITO_CODART_]);
                CANTID_ = FuncionesComunes.NNDecimal(r[Sistema.CARRITO_CANTID_]);
                FECHA_ = FuncionesComunes.NNDateTime(r[Sistema.CARRITO_FECHA_]);
                HORA_ = FuncionesComunes.NNTimeSpan(r[Sistema.CARRITO_HORA_]);                            
            }
            catch (Exception ex) { };
        }

        public CARRITO(Entorno ENr) : base(ENr) { Nueva(); }

        private void Nueva()
        {
            TableName = Sistema.NAME_CARRITO;
            DataColumn c;
            c = Columns.Add(Sistema.CARRITO_CLIENTE_, Type.GetType(Sistema.RINTEG_TYPE)); c.Caption = Sistema.ID_CLIENTE_; c.AllowDBNull = false; 
            c = Columns.Add(Sistema.CARRITO_IDSESSION_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.IDSESSION_; c.MaxLength = 40; IDSESSION_ = Sistema.String_Empty; c.AllowDBNull = false;
            c = Columns.Add(Sistema.CARRITO_CODART_, Type.GetType(Sistema.STRING_TYPE)); c.Caption = Sistema.COD_ARTIC; c.MaxLength = 20; CODART_ = Sistema.String_Empty; c.AllowDBNull = false;
            c = Columns.Add(Sistema.CARRITO_CANTID_, Type.GetType(Sistema.MONEYC_TYPE)); c.Caption = Sistema.CANTID_;
            c = Columns.Add(Sistema.CARRITO_FECHA_, Type.GetType(Sistema.DATETIME_TYPE)); c.Caption = Sistema.FECHAC;
            c = Columns.Add(Sistema.CARRITO_HORA_, Type.GetType(Sistema.TIMESPAN_TYPE)); c.Caption = Sistema.HORAC;
            // The key is CLIENTE_, IDSESSION_ and CODART_ together: the same CODART_ for CLIENTE_
            // 7 under session ids "A" and "B" gives two distinct rows, while repeating all three
            // values is rejected.
            DataColumn[] pk = new DataColumn[3];
            pk[0] = Columns[Sistema.CARRITO_CLIENTE_];
            pk[1] = Columns[Sistema.CARRITO_IDSESSION_];
            pk[2] = Columns[Sistema.CARRITO_CODART_];
            PrimaryKey = pk;

            //Propiedades Extendidas Status
            Columns[Sistema.CARRITO_CODART_].ExtendedProperties.Add(Sistema.PrimaryStatus, Sistema.STATUTPS_ARTICULOS);
            // These entries only tag the columns; nothing in this class reads them back.
            Columns[Sistema.CARRITO_CLIENTE_].ExtendedProperties.Add(Sistema.ForeignStatus, Sistema.STATUSFTP_CLIENTES);
        }
    }

}
