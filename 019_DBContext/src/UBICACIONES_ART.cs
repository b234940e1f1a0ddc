/*
 * EF Core entity for a row in a DEPOSITO, reached through DEPOSINavigation, with four collections
 * of rows that refer to it: ARTICULO and three kinds of detail row. Its numeric properties are
 * nullable, so any left unset read back as null rather than 0.
 */
using System.Collections.Generic;
using Microsoft.EntityFrameworkCore;

namespace DBContext;

public class UBICACIONES_ART
{
    public int NUMERO { get; set; }

    public string NOMBRE { get; set; }

    public string CODIGO { get; set; }

    public short? DEPOSI { get; set; }

    public short? ORDEN { get; set; }

    public decimal? CAPACI { get; set; }

    public short? PICKING { get; set; }

    public short? ALMACEN { get; set; }

    public short? ROBOT { get; set; }

    public string FILA { get; set; }

    public string COLUMNA { get; set; }

    public string ALTURA { get; set; }

    public int? HILO { get; set; }

    public decimal? ANCHO { get; set; }

    public decimal? ALTO { get; set; }

    public decimal? FONDO { get; set; }

    public short? SINCTRL { get; set; }

    public short? SINUSO { get; set; }

    public virtual DEPOSITO DEPOSINavigation { get; set; }

    public virtual ICollection<ARTICULO> ARTICULOs { get; set; } = new HashSet<ARTICULO>();

    public virtual ICollection<DETMOVCONTABLE> DETMOVCONTABLEs { get; set; } = new HashSet<DETMOVCONTABLE>();

    public virtual ICollection<DETMOVNOCONART> DETMOVNOCONARTs { get; set; } = new HashSet<DETMOVNOCONART>();

    /// <summary>
    /// Like the other three collections, this starts as an empty HashSet, so a new instance never
    /// holds null here.
    /// </summary>
    public virtual ICollection<DET_MOV_ARTICULO> DET_MOV_ARTICULOs { get; set; } = new HashSet<DET_MOV_ARTICULO>();
}
