/*
 * Holds a GRUPO with its sets of USECASE and USUARIO. NOMBRE has no initializer, so it starts
 * null.
 */
using System.Collections.Generic;

namespace DBContext;

public class GRUPO
{
    public short NUMERO { get; set; }

    public string NOMBRE { get; set; }

    public virtual ICollection<USECASE> CASOUs { get; set; } = new HashSet<USECASE>();

    public virtual ICollection<USUARIO> USUARIs { get; set; } = new HashSet<USUARIO>();
}
