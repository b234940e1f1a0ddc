/*
 * Holds search criteria as plain settable properties with no logic of its own. Nullable members
 * start as null unless given a default, and most non-nullable flags start at 0 or false.
 */
using System;
using System.Collections.Generic;

public class FiltroArticulosModel
{
    public string CODI { get; set; }
    public short? RUBR { get; set; }
    public short? SUBR { get; set; }
    public short? MARC { get; set; }
    public short? MODE { get; set; }
    public DateTime? FECH { get; set; }
    public short? DEPOSITO { get; set; }
    /// <summary>
    /// DEPOSITOS and CODARTS are never initialized here, so they start null rather than empty and
    /// need a null check before enumerating.
    /// </summary>
    public List<short> DEPOSITOS { get; set; }
    public int? PROV { get; set; }
    public short? VALU { get; set; }
    public short? MONE { get; set; }
    public short? NLIS { get; set; }
    public string DESCRI { get; set; }
    public short TDESCUE { get; set; } = 0;
    public List<string> CODARTS { get; set; }
    public short PERVTA { get; set; } = 0;
    public short NOMUELIS { get; set; } = 0;
    public short V_MSTK { get; set; } = 0;
    public int CLI_DTOS { get; set; } = 0;
    public int? ATRIB_NUM { get; set; }
    public int? ATRIB_OPCION { get; set; }
    public short TPRODUC { get; set; } = 0;
    public int SOLOAPTOWEB { get; set; } = 0;
    public bool INCLUIR_NOWEB { get; set; } = false;
    public bool ES_COMPRAS { get; set; } = false;
    /// <summary>
    /// TIENEIMG and NUEVAIMG default to 2, unlike the other short flags, which default to 0.
    /// </summary>
    public short TIENEIMG { get; set; } = 2;
    public short NUEVAIMG { get; set; } = 2;
    public int AUBICAR { get; set; } = 0;
    /// <summary>
    /// Although nullable, these three start at 0, so they are null only when set to null
    /// explicitly.
    /// </summary>
    public short? ESLIQUI { get; set; } = 0;
    public short? SOLODES { get; set; } = 0;
    public short? NOVEDADES { get; set; } = 0;
}
