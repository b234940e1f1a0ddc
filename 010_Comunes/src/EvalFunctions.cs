using System;

namespace Comunes
{
    /// <summary>
    /// This class implements the set of supported excel functions.
    /// </summary>
    /// <remarks>
    /// When you choose to implement the Excel functions entirely using .Net code, you will need
    /// a class like this to hold the set of function that you choose to implement and support.
    /// 
    /// To implement a new Excel function - simply ensure that the function has not already been defined
    /// and then add your implementation here.  The method needs to be public and its name must be exactly
    /// the same as the Excel function that you are implementing. (i.e. case sensitive and don't add '$').
    /// 
    /// The method should accept the number of parameters that you expect:
    /// 
    /// a) If there will ALWAYS be a fixed number of parameters, then declare the method with exactly the 
    ///    required number of parameters:
    ///     function SIN(x) -> public double SIN( double x )
    ///     function TDIST(x,f,t) -> public double TDIST( double x, double freedom, double tails )
    ///     
    /// b) If there will be optional parameters or if the number of parameters is variable:
    /// 
    ///     public object SUM( params object [] args ){ ... }
    ///     public object INDIRECT( object arg1 ) or public object INDIRECT( object arg1, object arg2 )
    ///     
    /// Finally, you might want to further optimise implementation by considering the data types. If you
    /// choose explicit types like 'double', 'string' etc., then those will be used when the formula writer
    /// is linked directly to a strongly typed variable/method. Otherwise if using variables or functions that
    /// accept 'object' then the types will be determined at runtime.
    /// 
    /// </remarks>
    public class EvalFunctions
    {
        /// <summary>
        /// One instance per EvalFunctions object, shared by every call to Matter().
        /// </summary>
        private Matter mMatter = new Matter();


        /// <summary>
        /// Both options are computed before the call, so the condition only picks which value is
        /// returned.
        /// </summary>
        public object SI(bool Condicion, object Opcion1, object Opcion2)
        {
            if (Condicion)
                return Opcion1;
            else
                return Opcion2;
        }

        public double SIN(double v)
        {
            return Math.Sin(v);
        }

        public DateTime NOW()
        {
            return DateTime.Now;
        }

        public DateTime TODAY()
        {
            return DateTime.Today;
        }

        public double RND()
        {
            // NextDouble lies in [0, 1), so the result runs from 0 up to, but not including, 100.
            return (new Random().NextDouble() * 100);
        }
        /// <summary>
        /// Property accessor for the variable 'Matter'.
        /// </summary>
        /// <returns>Matter object</returns>
        public Matter Matter()
        {
            return mMatter;
        }


        /// <summary>
        /// Excel-style MID(str,index)
        /// </summary>
        /// <param name="str">String</param>
        /// <param name="index">Length</param>
        /// <returns>String</returns>
        public string MID(string str, double index)
        {
            // Returns a prefix starting at position 0; a length past the end of str throws
            // ArgumentOutOfRangeException.
            return str.Substring(0, FuncionesComunes.NNInt32(index));
        }

        /// <summary>
        /// Excel-style MID(str,index,len)
        /// </summary>
        /// <param name="str">String</param>
        /// <param name="index">Start index</param>
        /// <param name="len">Length</param>
        /// <returns>String</returns>
        public string MID(string str, double index, double len)
        {
            // Substring is zero-based: with index giving 1 and len giving 2, "ABCDE" yields "BC".
            // Running past the end throws.
            return str.Substring(FuncionesComunes.NNInt32(index), FuncionesComunes.NNInt32(len));
        }

        /// <summary>
        /// Excel-style LEN(str)
        /// </summary>
        /// <param name="str">String</param>
        /// <returns>String length</returns>
        public double LEN(string str)
        {
            // Returned as double so it combines with other numeric formula values.
            return str.Length;
        }

        /// <summary>
        /// Excel-style TRIM(str)
        /// Removes leading and trailing blanks
        /// </summary>
        /// <param name="str">String</param>
        /// <returns>Trimmed string</returns>
        public string TRIM(string str)
        {
            // Removes every leading and trailing whitespace character; inner spacing is left
            // unchanged.
            return str.Trim();
        }

        /// <summary>
        /// Excel-style IF
        /// </summary>
        /// <param name="cond">Condition</param>
        /// <param name="TrueValue">Value returned if condition is True</param>
        /// <param name="FalseValue">Value returned if condition is False</param>
        /// <returns>Value</returns>
        /// <remarks>Overloaded to take doubles.</remarks>
        public double SI_N(bool cond, double TrueValue, double FalseValue)
        {
            // Typed variant of SI, so a strongly typed double result can be bound directly.
            if (cond)
                return TrueValue;
            else
                return FalseValue;
        }

        /// <summary>
        /// Excel-style IF
        /// </summary>
        /// <returns>Value</returns>
        /// <remarks>Overloaded to take dates.</remarks>
        public DateTime SI_F(bool cond, DateTime TrueValue, DateTime FalseValue)
        {
            if (cond)
                return TrueValue;
            else
                return FalseValue;
        }

        /// <summary>
        /// Excel-style IF
        /// </summary>
        /// <returns>Value</returns>
        /// <remarks>Overloaded to take strings.</remarks>
        public string SI_T(bool cond, string TrueValue, string FalseValue)
        {
            if (cond)
                return TrueValue;
            else
                return FalseValue;
        }

        /// <summary>
        /// Implementation for the Excel FORMAT(value,style) function.
        /// </summary>
        public string FORMAT(object value, string style)
        {
            // style is a composite format string. For example, "{0:N2}" with 1234.5 gives
            // "1,234.50" under en-US. Unbalanced braces throw FormatException.
            return String.Format(style, value);
        }

        /// <summary>
        /// Excel-style UCASE
        /// </summary>
        /// <returns></returns>
        public string UCASE(string value)
        {
            // Uses the current culture's casing rules.
            return value.ToUpper();
        }


        /// <summary>
        /// Excel-style LCASE
        /// </summary>
        /// <returns></returns>
        public string LCASE(string value)
        {
            // Uses the current culture's casing rules.
            return value.ToLower();
        }


        /// <summary>
        /// Excel-style PCASE
        /// </summary>
        /// <returns></returns>
        public string PCASE(string value)
        {
            // Checked first because Substring(0, 1) throws on an empty string.
            if (value.Length == 0)
            {
                return "";
            }
            else
                return value.Substring(0, 1).ToUpper() + value.Substring(1).ToLower();
                 
        }

        public DateTime DATE(double year, double month, double day)
        {
            // Invalid combinations such as month 13 or 30 February throw
            // ArgumentOutOfRangeException.
            return new DateTime(FuncionesComunes.NNInt32(year), FuncionesComunes.NNInt32(month), FuncionesComunes.NNInt32(day));
        }

        public double INT(double value)
        {
            return FuncionesComunes.NNInt32(value);
        }

        /// <summary>
        /// Math.Round uses banker's rounding, so ROUND(2.5, 0) is 2 and ROUND(3.5, 0) is 4. d
        /// outside 0–15 throws.
        /// </summary>
        public double ROUND(double value, int d)
        {
            return Math.Round(value, d);
        }
    }
}
