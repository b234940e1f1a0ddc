/*
 * Entity class holding a NUMERO, an optional DESHAB and required references to a CUENTA and a
 * UNIDADNEGOCIO. It also exposes sets of AUTOASIENTO, DETASIENTO, DETMOVNOCONART and TIPOMOV rows.
 */
using System.Collections.Generic;
using Microsoft.EntityFrameworkCore;

namespace DBContext;

    
        public class CENTROS_COSTO
        {
            public short NUMERO { get; set; }
            public string? NOMBRE { get; set; }
            /// <summary>
            /// DESHAB is a nullable short, so code reading it must handle null apart from any
            /// numeric value.
            /// </summary>
            public short? DESHAB { get; set; }
            public short UNINEG { get; set; }
            public int CUENTA { get; set; }
            public virtual CUENTA CUENTANavigation { get; set; } = null!;

            public virtual UNIDADNEGOCIO UNINEGNavigation { get; set; } = null!;

            /// <summary>
            /// Each of the four collections starts as its own empty HashSet, and nothing here keeps
            /// them in step with one another.
            /// </summary>
            public virtual ICollection<AUTOASIENTO> AUTOASIENTOs { get; set; } = new HashSet<AUTOASIENTO>();

            public virtual ICollection<DETASIENTO> DETASIENTOs { get; set; } = new HashSet<DETASIENTO>();

            public virtual ICollection<DETMOVNOCONART> DETMOVNOCONARTs { get; set; } = new HashSet<DETMOVNOCONART>();

            public virtual ICollection<TIPOMOV> TIPOMOVs { get; set; } = new HashSet<TIPOMOV>();
        }
