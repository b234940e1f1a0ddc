/*
 * Entity class joining two MOVCONTABLE rows through ORIGEN and DESTIN with a decimal MONTO. It
 * also holds a CANCELATORIO set named NUMINTs, while CANCELATORIO keeps its own DETAPLICACIONE
 * set.
 */
using System.Collections.Generic;
using Microsoft.EntityFrameworkCore;

namespace DBContext;

    
        public class DETAPLICACIONE
        {
            public int ORIGEN { get; set; }
            public int DESTIN { get; set; }
            public decimal MONTO { get; set; }
            public string? NRODES { get; set; }
            /// <summary>
            /// Both navigations target MOVCONTABLE, so only the property used tells the destination
            /// row from the origin row.
            /// </summary>
            public virtual MOVCONTABLE DESTINNavigation { get; set; } = null!;

            public virtual MOVCONTABLE ORIGENNavigation { get; set; } = null!;

            public virtual ICollection<CANCELATORIO> NUMINTs { get; set; } = new HashSet<CANCELATORIO>();
        }
