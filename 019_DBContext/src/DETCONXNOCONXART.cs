/*
 * Entity class holding ASIENT, REGLON, NUMINT and a nullable ORICON, with required references to a
 * DETMOVCONTABLE and a DETMOVNOCONART.
 */
using Microsoft.EntityFrameworkCore;

namespace DBContext;

    
        public class DETCONXNOCONXART
        {
            public int ASIENT { get; set; }
            public short REGLON { get; set; }
            public int NUMINT { get; set; }
            public short? ORICON { get; set; }
            /// <summary>
            /// Named after its type without a Navigation suffix, the same way as
            /// DETASIENTO.DETMOVCONTABLE.
            /// </summary>
            public virtual DETMOVCONTABLE DETMOVCONTABLE { get; set; } = null!;

            public virtual DETMOVNOCONART NUMINTNavigation { get; set; } = null!;
        }
