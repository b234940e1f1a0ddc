using System;
using Comunes;

namespace SylaVel
{
    /// <summary>
    /// Pieces of SQL that differ by engine and that hand-written SQL splices in (EN.DM).
    /// </summary>
    public class DialectoMotor
    {
        public string ISNULL;
        public string funNNString;
        public string funNNInt;
        public string funNNInt32;
        public string funNNDecimal;
        public string funNNBoolean;
        public string funNNSignarDecimal;
        public string fechaS;
        public string fechaE;

        public DialectoMotor(FuncionesComunes.EMotores motor)
        {
            // Firebird and PostgreSQL both know COALESCE; the conversions are left to the engine.
            ISNULL = "COALESCE";
            funNNString = "";
            funNNInt = "";
            funNNInt32 = "";
            funNNDecimal = "";
            funNNBoolean = "";
            funNNSignarDecimal = "COALESCE";
            fechaS = "";
            fechaE = "";
        }
    }
}
