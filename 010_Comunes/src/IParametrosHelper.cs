/*
 * Declares how parameter rows are read: a lookup by code that reports success, a table of rows by
 * prefix, a reset, and read-only properties for a code, a description, paired number, date, flag,
 * text and memo values, and a config string.
 */
using System;
using System.Data;

namespace Comunes
{
    /// <summary>
    /// Parameter rows read by code; ParametrosHelper implements it.
    /// </summary>
    public interface IParametrosHelper
    {
        bool Setear(string sCodigo);
        DataTable GetParms(string sPrefijo);
        void Reset();
        string CODIGO_ { get; }
        string DESCRI_ { get; }
        decimal NUMER1_ { get; }
        decimal NUMER2_ { get; }
        DateTime FECHA1_ { get; }
        DateTime FECHA2_ { get; }
        bool BOOLE1_ { get; }
        bool BOOLE2_ { get; }
        string TEXTO1_ { get; }
        string TEXTO2_ { get; }
        string MEMO1_ { get; }
        string MEMO2_ { get; }
        string CONFIG_ { get; }
    }
}
