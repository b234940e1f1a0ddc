/*
 * EF Core entity linking an ARTICULO and a LISTAPRECIO, each reached through its navigation; the
 * nullable decimals stay null when no figure is set.
 */
using System;
using Microsoft.EntityFrameworkCore;

namespace DBContext;

public class PRECIOS_X_LISTAPRE
{
    public short LISTA { get; set; }

    public string CODART { get; set; }

    public decimal? PRECIO { get; set; }

    public decimal? COMISI { get; set; }

    public decimal? MAXBON { get; set; }

    /// <summary>
    /// Not nullable, so if left unset it holds DateTime.MinValue.
    /// </summary>
    public DateTime FECVIG { get; set; }

    public string STRBON { get; set; }

    public decimal? BONIFI { get; set; }

    public string STRUTI { get; set; }

    public decimal? PORUTI { get; set; }

    public virtual ARTICULO CODARTNavigation { get; set; }

    public virtual LISTAPRECIO LISTANavigation { get; set; }
}
