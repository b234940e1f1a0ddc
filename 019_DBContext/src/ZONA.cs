/*
 * EF Core entity holding a number, a name and the CUENTA rows that refer to it.
 */
using System.Collections.Generic;
using Microsoft.EntityFrameworkCore;

namespace DBContext;

public class ZONA
{
    public short NUMERO { get; set; }

    public string NOMBRE { get; set; }

    public virtual ICollection<CUENTA> CUENTAs { get; set; } = new HashSet<CUENTA>();
}
