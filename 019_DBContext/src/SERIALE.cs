/*
 * EF Core entity for one row tied to an ARTICULO and a CUENTA, with the DET_MOV_ARTICULO rows that
 * refer to it gathered in MOVARTs.
 */
using System;
using System.Collections.Generic;
using Microsoft.EntityFrameworkCore;

namespace DBContext;

public class SERIALE
{
    public int NUMINT { get; set; }

    public string SERIAL { get; set; }

    public string CODART { get; set; }

    public int? PROVEE { get; set; }

    public short? GTACOM { get; set; }

    public short? GTAVTA { get; set; }

    public short? ESLOTE { get; set; }

    public string LOTE { get; set; }

    public DateTime? FECVEN { get; set; }

    public string GTIN { get; set; }

    public string SERART { get; set; }

    public virtual ARTICULO CODARTNavigation { get; set; }

    public virtual CUENTA PROVEENavigation { get; set; }

    /// <summary>
    /// Starts as an empty HashSet, so a new instance can take entries without a null check.
    /// </summary>
    public virtual ICollection<DET_MOV_ARTICULO> MOVARTs { get; set; } = new HashSet<DET_MOV_ARTICULO>();
}
