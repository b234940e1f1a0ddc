// Names of columns, tables, types and captions that the table classes read.
using System;

namespace Comunes
{
    internal static class Tablas
    {
        public const string BO_BULTOS = "BO_BULTOS";
        public const string DET_HOJA_RUTA = "DET_HOJA_RUTA";
        public const string ESTADOS_HOJA_RUTA = "ESTADOS_HOJA_RUTA";
        public const string ESTADOV_ = "ESTADOV_";
        public const string HOJAS_RUTA = "HOJAS_RUTA";
        public const string NU_NUEHOJ_ = "NU_NUEHOJ_";
        public const string NU_PERSONAL_ = "NU_PERSONAL_";
        public const string TB_VEHICU = "TB_VEHICU";
        public const string USUARIOS = "USUARIOS";
    }
}
