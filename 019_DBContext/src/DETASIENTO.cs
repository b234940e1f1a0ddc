/*
 * Entity class for one line of an ASIENTO, carrying NUMERO, REGLON, a string CUENTA tied to
 * PLANCUENTA, a CENTROS_COSTO reference and a decimal MONTO. It also exposes an optional
 * DETMOVCONTABLE and sets of MOVBANCO, MOVCHEQUES3, MOVCHEQUESPRO and MOVCUPONE rows.
 */
using System.Collections.Generic;
using Microsoft.EntityFrameworkCore;

namespace DBContext;

    
        public class DETASIENTO
        {
            public int NUMERO { get; set; }
            public short REGLON { get; set; }
            /// <summary>
            /// CUENTA is a string here, whereas CENTROS_COSTO.CUENTA is an int, so the two values
            /// cannot be assigned to each other directly.
            /// </summary>
            public string CUENTA { get; set; } = null!;

            public string TIPO { get; set; } = null!;

            public decimal MONTO { get; set; }
            public string? OBSERV { get; set; }
            public short CENCOS { get; set; }
            /// <summary>
            /// TASA is nullable, so a line without a rate keeps null rather than zero.
            /// </summary>
            public decimal? TASA { get; set; }
            public virtual CENTROS_COSTO CENCOSNavigation { get; set; } = null!;

            public virtual PLANCUENTA CUENTANavigation { get; set; } = null!;

            public virtual ASIENTO NUMERONavigation { get; set; } = null!;

            /// <summary>
            /// Nullable, unlike the navigations above, so code must check for null before using the
            /// DETMOVCONTABLE.
            /// </summary>
            public virtual DETMOVCONTABLE? DETMOVCONTABLE { get; set; }

            public virtual ICollection<MOVBANCO> MOVBANCOs { get; set; } = new HashSet<MOVBANCO>();

            public virtual ICollection<MOVCHEQUES3> MOVCHEQUES3s { get; set; } = new HashSet<MOVCHEQUES3>();

            public virtual ICollection<MOVCHEQUESPRO> MOVCHEQUESPROs { get; set; } = new HashSet<MOVCHEQUESPRO>();

            public virtual ICollection<MOVCUPONE> MOVCUPONEs { get; set; } = new HashSet<MOVCUPONE>();
        }
