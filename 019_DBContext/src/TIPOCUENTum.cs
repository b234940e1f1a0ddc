/*
 * EF Core entity that points to one PLANCUENTA through CUENTANavigation and gathers the CUENTA
 * rows that refer to it.
 */
using System.Collections.Generic;
using Microsoft.EntityFrameworkCore;

namespace DBContext;

public class TIPOCUENTum
{
    public short NUMERO { get; set; }

    public string NOMBRE { get; set; }

    public short? ESDEUD { get; set; }

    public string CUENTA { get; set; }

    public virtual PLANCUENTA CUENTANavigation { get; set; }

    public virtual ICollection<CUENTA> CUENTAs { get; set; } = new HashSet<CUENTA>();
}
