/*
 * Extension forms of FuncionesComunes helpers: each method passes its receiver to the static
 * method of the same name, so all conversion rules live there. They extend object, so they can be
 * called on a null reference, which is passed on as the argument rather than raising
 * NullReferenceException.
 */
using System;

namespace Comunes.Extensiones
{
    /// <summary>
    /// The NN conversions and Left of FuncionesComunes as extension methods (value.NNString()).
    /// </summary>
    public static class ExtensionesComunes
    {
        public static string NNString(this object obj) => FuncionesComunes.NNString(obj);
        public static short NNInt16(this object obj) => FuncionesComunes.NNInt16(obj);
        public static int NNInt32(this object obj) => FuncionesComunes.NNInt32(obj);
        public static long NNInt64(this object obj) => FuncionesComunes.NNInt64(obj);
        public static decimal NNDecimal(this object obj) => FuncionesComunes.NNDecimal(obj);
        public static double NNDouble(this object obj) => FuncionesComunes.NNDouble(obj);
        public static float NNSingle(this object obj) => FuncionesComunes.NNSingle(obj);
        public static bool NNBoolean(this object obj) => FuncionesComunes.NNBoolean(obj);
        public static DateTime NNDateTime(this object obj) => FuncionesComunes.NNDateTime(obj);
        public static DateTime NNDate(this object obj) => FuncionesComunes.NNDate(obj);
        public static TimeSpan NNTimeSpan(this object obj) => FuncionesComunes.NNTimeSpan(obj);
        public static byte[] NNByte(this object obj) => FuncionesComunes.NNByte(obj);
        /// <summary>
        /// Left extends string only; a null or empty text gives "" and a negative length throws
        /// ArgumentException.
        /// </summary>
        public static string Left(this string s, int nLargo) => FuncionesComunes.Left(s, nLargo);
        public static bool IsNumeric(this object obj) => FuncionesComunes.IsNumeric(obj);
    }
}
