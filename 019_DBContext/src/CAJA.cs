/*
 * Entity class holding one record's scalar columns plus a required UNIDADNEGOCIO reference and a
 * set of MOVCAJA rows, used with Entity Framework Core.
 */
using System.Collections.Generic;
using Microsoft.EntityFrameworkCore;

namespace DBContext;

    
        public class CAJA
        {
            public short NUMERO { get; set; }
            public string? NOMBRE { get; set; }
            public short UNINEG { get; set; }
            public string? IDMEPA { get; set; }
            public virtual UNIDADNEGOCIO UNINEGNavigation { get; set; } = null!;

            /// <summary>
            /// Starts as an empty HashSet, so a new instance can take MOVCAJA items without a null
            /// check.
            /// </summary>
            public virtual ICollection<MOVCAJA> MOVCAJAs { get; set; } = new HashSet<MOVCAJA>();
        }
