/*
 * Entity Framework Core entity whose scalar properties map to columns and whose virtual
 * navigations link a row to one UNIDADNEGOCIO and to collections of eight related entity types,
 * which EF Core fills when they are loaded.
 */
using System.Collections.Generic;
using Microsoft.EntityFrameworkCore;

namespace DBContext;

public class PLANCUENTA
{
    public string CUENTA { get; set; }

    public string DESCRI { get; set; }

    /// <summary>
    /// The short? flags keep null apart from 0, and a new instance has all of them null until set.
    /// </summary>
    public short? HABILI { get; set; }

    public short? CUECAJ { get; set; }

    public short? GENCTA { get; set; }

    public short? PRORRA { get; set; }

    public short? UNINEG { get; set; }

    public short? RESUMI { get; set; }

    public short? CUEDES { get; set; }

    public short? TIPCUE { get; set; }

    public decimal? COSVAR { get; set; }

    public decimal? COSFIJ { get; set; }

    public short? PRESUP { get; set; }

    public short? MONEDA { get; set; }

    public short? PERCEP { get; set; }

    public virtual UNIDADNEGOCIO UNINEGNavigation { get; set; }

    public virtual ICollection<AUTOASIENTO> AUTOASIENTOs { get; set; } = new HashSet<AUTOASIENTO>();

    public virtual ICollection<CUEBANCO> CUEBANCOs { get; set; } = new HashSet<CUEBANCO>();

    public virtual ICollection<CUENTA> CUENTAs { get; set; } = new HashSet<CUENTA>();

    public virtual ICollection<DETASIENTO> DETASIENTOs { get; set; } = new HashSet<DETASIENTO>();

    public virtual ICollection<TIPOCUENTum> TIPOCUENTa { get; set; } = new HashSet<TIPOCUENTum>();

    /// <summary>
    /// TIPOMOV points here through two relationships, so EF Core needs each of these two
    /// collections tied to its own foreign key rather than matched by convention.
    /// </summary>
    public virtual ICollection<TIPOMOV> TIPOMOVCTAEGRNavigations { get; set; } = new HashSet<TIPOMOV>();

    public virtual ICollection<TIPOMOV> TIPOMOVCTAINGNavigations { get; set; } = new HashSet<TIPOMOV>();

    public virtual ICollection<UNIDADNEGOCIO> UNIDADNEGOCIOs { get; set; } = new HashSet<UNIDADNEGOCIO>();
}
