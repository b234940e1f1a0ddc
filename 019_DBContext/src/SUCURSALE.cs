/*
 * EF Core entity with plain columns and the DEPOSITO rows that refer to it; that collection starts
 * empty rather than null.
 */
using System.Collections.Generic;
using Microsoft.EntityFrameworkCore;

namespace DBContext;

public class SUCURSALE
{
    public short NUMERO { get; set; }

    public string NOMBRE { get; set; }

    public string MAIL { get; set; }

    public string IDMEPA { get; set; }

    public virtual ICollection<DEPOSITO> DEPOSITOs { get; set; } = new HashSet<DEPOSITO>();
}
