/*
 * Entity class holding integer positions and lengths (UBICOD with LARCOD, UBIPES with LARPES), a
 * total LARTOT, a DECIMALS count and several short fields. It is linked to one required EMPRESA.
 */
using Microsoft.EntityFrameworkCore;

namespace DBContext;

    

        public class CONFIGS_CODIGOSBARRA
        {
            public int NUMERO { get; set; }
            public string? NOMBRE { get; set; }
            public string? DESCRI { get; set; }
            public int LARTOT { get; set; }
            public short PESABLE { get; set; }
            public short REPITE { get; set; }
            public int UBICOD { get; set; }
            public int LARCOD { get; set; }
            public int UBIPES { get; set; }
            public int LARPES { get; set; }
            public int EMPCON { get; set; }
            public int DECIMALS { get; set; }
            /// <summary>
            /// Unlike PESABLE, REPITE and EMPRESA, ESPACK is nullable, yet a new instance starts at
            /// 0 rather than null.
            /// </summary>
            public short? ESPACK { get; set; } = 0;
            public short EMPRESA { get; set; }
            public virtual EMPRESA EMPRESANavigation { get; set; } = null!;
        }
