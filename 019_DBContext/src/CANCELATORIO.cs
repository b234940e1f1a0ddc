/*
 * Entity class for one record with a decimal TOTAL and a DateTime FECHA. It holds required
 * references to a COMPROBANTE, a UNIDADNEGOCIO and two separate CUENTA rows, plus a set of
 * DETAPLICACIONE rows.
 */
using System;
using System.Collections.Generic;
using Microsoft.EntityFrameworkCore;

namespace DBContext;

    
        public class CANCELATORIO
        {
            public int NUMINT { get; set; }
            public short UNINEG { get; set; }
            public DateTime FECHA { get; set; }
            /// <summary>
            /// Declared non-nullable but set to null!, so a new instance holds null here until it
            /// is assigned or loaded.
            /// </summary>
            public string COMPRO { get; set; } = null!;

            public string NROCOM { get; set; } = null!;

            public int CTACTE { get; set; }
            public decimal TOTAL { get; set; }
            public int NUMTIT { get; set; }
            public string? TITULA { get; set; }
            public string? CUIT { get; set; }
            public string? OBSERV { get; set; }
            public virtual COMPROBANTE COMPRONavigation { get; set; } = null!;

            /// <summary>
            /// CTACTENavigation and NUMTITNavigation share the CUENTA type, so the property chosen
            /// alone decides which of the two links is set.
            /// </summary>
            public virtual CUENTA CTACTENavigation { get; set; } = null!;

            public virtual CUENTA NUMTITNavigation { get; set; } = null!;

            public virtual UNIDADNEGOCIO UNINEGNavigation { get; set; } = null!;

            public virtual ICollection<DETAPLICACIONE> DETAPLICACIONEs { get; set; } = new HashSet<DETAPLICACIONE>();
        }
