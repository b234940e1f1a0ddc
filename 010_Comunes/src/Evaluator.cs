/*
 * Evaluates formula text by recursive descent. Eval resets the shared text s and position p. Each
 * private method then handles one precedence level and calls the next tighter one: Or, And,
 * Comparacion, Suma, Producto, Potencia, Unario and finally Primario, which reads literals, names,
 * calls and parentheses. Every method advances the same p, so one instance evaluates one formula
 * at a time. Variables come from GetVariable on each occurrence, and calls are matched against
 * EvalFunctions by reflection.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Reflection;

namespace Comunes
{
    /// <summary>
    /// Evaluates the formulas of the system: numbers, texts in quotes, variables (asked through
    /// GetVariable), the functions of EvalFunctions, + - * / ^ &amp;, comparisons (= &lt;&gt; &lt; &gt; &lt;= &gt;=),
    /// AND, OR, NOT and parentheses.
    /// </summary>
    public class Evaluator
    {
        /// <summary>Asks the caller for the value of a variable named in a formula.</summary>
        public delegate void GetVariableEventHandler(string name, ref object value);

        /// <summary>
        /// With no handler, or one that leaves the value null or DBNull, any variable throws
        /// ArgumentException.
        /// </summary>
        public event GetVariableEventHandler GetVariable;

        private readonly EvalFunctions funciones = new EvalFunctions();
        private string s;
        private int p;

        /// <summary>The value of the formula as a number; true counts as 1 and false as 0.</summary>
        public double EvalDouble(ref string formula)
        {
            object v = Eval(formula);
            if (v is bool b) return b ? 1 : 0;
            // A text result must parse as an invariant number ("3.5" gives 3.5); other text throws
            // FormatException.
            if (v is string t) return double.Parse(t, CultureInfo.InvariantCulture);
            return Convert.ToDouble(v, CultureInfo.InvariantCulture);
        }

        /// <summary>The value of the formula: a number, a text, a date or true/false.</summary>
        public object Eval(string formula)
        {
            // A null formula becomes "", which Primario then rejects as incomplete.
            s = formula ?? "";
            p = 0;
            object v = Or();
            Blancos();
            // Leftover text means parsing stopped early: "1 2" reads 1 and throws here at "2".
            if (p < s.Length) throw new FormatException("Fórmula inválida cerca de: " + s.Substring(p));
            return v;
        }

        private object Or()
        {
            object v = And();
            // The non-short-circuit | on bools evaluates both sides, so right-hand variables are
            // still requested and their errors still throw.
            while (Palabra("OR") || Simbolo("||")) { object d = And(); v = Bool(v) | Bool(d); }
            return v;
        }

        private object And()
        {
            object v = Comparacion();
            while (Palabra("AND") || Simbolo("&&")) { object d = Comparacion(); v = Bool(v) & Bool(d); }
            return v;
        }

        private object Comparacion()
        {
            object v = Suma();
            // At most one operator is applied: "1 < 2 < 3" returns true after "1 < 2", and Eval
            // then throws on the leftover "< 3".
            foreach (string op in new[] { "<>", "!=", "<=", ">=", "==", "=", "<", ">" })
            {
                if (!Simbolo(op)) continue;
                object d = Suma();
                // Text on either side compares ordinally as text, so 10 = "10" is true and 10 <
                // "9" is also true. Otherwise a date on either side compares as dates, else both
                // compare as numbers, with true as 1.
                int c = (v is string || d is string)
                    ? string.Compare(Convert.ToString(v, CultureInfo.InvariantCulture), Convert.ToString(d, CultureInfo.InvariantCulture), StringComparison.Ordinal)
                    : (v is DateTime || d is DateTime) ? Convert.ToDateTime(v).CompareTo(Convert.ToDateTime(d)) : Num(v).CompareTo(Num(d));
                switch (op)
                {
                    case "<>": case "!=": return c != 0;
                    case "<=": return c <= 0;
                    case ">=": return c >= 0;
                    case "<": return c < 0;
                    case ">": return c > 0;
                    default: return c == 0;
                }
            }
            return v;
        }

        private object Suma()
        {
            object v = Producto();
            while (true)
            {
                // & always joins as text; + joins when either side is text ("1" + 2 gives "12")
                // and adds otherwise.
                if (Simbolo("&")) v = Convert.ToString(v, CultureInfo.InvariantCulture) + Convert.ToString(Producto(), CultureInfo.InvariantCulture);
                else if (Simbolo("+")) { object d = Producto(); v = (v is string || d is string) ? (object)(Convert.ToString(v, CultureInfo.InvariantCulture) + Convert.ToString(d, CultureInfo.InvariantCulture)) : Num(v) + Num(d); }
                else if (Simbolo("-")) v = Num(v) - Num(Producto());
                else return v;
            }
        }

        private object Producto()
        {
            object v = Potencia();
            while (true)
            {
                if (Simbolo("*")) v = Num(v) * Num(Potencia());
                else if (Simbolo("/")) v = Num(v) / Num(Potencia());
                else return v;
            }
        }

        private object Potencia()
        {
            object v = Unario();
            // Recursing on the right makes ^ associate right (2^3^2 is 512); Unario sits below it,
            // so -2^2 is (-2)^2 = 4.
            if (Simbolo("^")) return Math.Pow(Num(v), Num(Potencia()));
            return v;
        }

        private object Unario()
        {
            if (Simbolo("-")) return -Num(Unario());
            if (Simbolo("+")) return Num(Unario());
            // NOT binds tighter than comparisons: NOT a = b negates a first, so write NOT (a = b)
            // for the other meaning.
            if (Palabra("NOT") || Simbolo("!")) return !Bool(Unario());
            return Primario();
        }

        private object Primario()
        {
            Blancos();
            if (p >= s.Length) throw new FormatException("Fórmula incompleta: " + s);
            char c = s[p];
            if (c == '(')
            {
                p++;
                object v = Or();
                if (!Simbolo(")")) throw new FormatException("Falta ')' en: " + s);
                return v;
            }
            if (c == '"' || c == '\'')
            {
                // Text ends at the next quote of the same kind, with no escape; the other kind may
                // appear inside.
                int fin = s.IndexOf(c, p + 1);
                if (fin < 0) throw new FormatException("Texto sin cerrar en: " + s);
                string t = s.Substring(p + 1, fin - p - 1);
                p = fin + 1;
                return t;
            }
            if (char.IsDigit(c) || c == '.')
            {
                // Digits and points are taken together, so ".5" reads as 0.5 while "1.2.3" throws
                // FormatException; there is no exponent form.
                int ini = p;
                while (p < s.Length && (char.IsDigit(s[p]) || s[p] == '.')) p++;
                return double.Parse(s.Substring(ini, p - ini), CultureInfo.InvariantCulture);
            }
            if (char.IsLetter(c) || c == '_' || c == '@' || c == '[')
            {
                int ini = p;
                if (c == '[')
                {
                    // A bracketed name may hold spaces or operators and reaches GetVariable
                    // without its brackets; it is never TRUE, FALSE or a call.
                    int fin = s.IndexOf(']', p);
                    if (fin < 0) throw new FormatException("Falta ']' en: " + s);
                    p = fin + 1;
                    return Variable(s.Substring(ini + 1, fin - ini - 1));
                }
                while (p < s.Length && (char.IsLetterOrDigit(s[p]) || s[p] == '_' || s[p] == '@' || s[p] == '.')) p++;
                string nombre = s.Substring(ini, p - ini);
                // TRUE and FALSE in any case are literals, so no variable can have these names.
                if (string.Equals(nombre, "TRUE", StringComparison.OrdinalIgnoreCase)) return true;
                if (string.Equals(nombre, "FALSE", StringComparison.OrdinalIgnoreCase)) return false;
                if (Simbolo("(")) return Funcion(nombre);
                return Variable(nombre);
            }
            throw new FormatException("Carácter inesperado '" + c + "' en: " + s);
        }

        private object Variable(string nombre)
        {
            object v = null;
            GetVariable?.Invoke(nombre, ref v);
            if (v == null || v is DBNull) throw new ArgumentException("Variable desconocida: " + nombre);
            if (v is string || v is bool || v is DateTime) return v;
            // Values other than text, bool and dates become doubles, so an int 5 arrives as 5.0.
            return Convert.ToDouble(v, CultureInfo.InvariantCulture);
        }

        private object Funcion(string nombre)
        {
            var args = new System.Collections.Generic.List<object>();
            if (!Simbolo(")"))
            {
                do { args.Add(Or()); } while (Simbolo(","));
                if (!Simbolo(")")) throw new FormatException("Falta ')' en: " + s);
            }
            // GetMethods also returns inherited public methods such as ToString; overloads are
            // told apart only by argument count, and the name match ignores case.
            MethodInfo m = typeof(EvalFunctions).GetMethods()
                .FirstOrDefault(x => string.Equals(x.Name, nombre, StringComparison.OrdinalIgnoreCase) && x.GetParameters().Length == args.Count);
            if (m == null) throw new MissingMethodException("Función desconocida: " + nombre);
            ParameterInfo[] ps = m.GetParameters();
            object[] vals = new object[args.Count];
            for (int i = 0; i < vals.Length; i++)
                vals[i] = ps[i].ParameterType == typeof(object) ? args[i] : Convert.ChangeType(args[i], ps[i].ParameterType, CultureInfo.InvariantCulture);
            // An exception thrown inside the function arrives wrapped in
            // TargetInvocationException.
            object r = m.Invoke(funciones, vals);
            // Integral, decimal and float results become double; others, short included, pass
            // unchanged and Num converts them when needed.
            return r is int || r is decimal || r is float || r is long ? Convert.ToDouble(r) : r;
        }

        private static double Num(object v)
        {
            if (v is bool b) return b ? 1 : 0;
            return Convert.ToDouble(v, CultureInfo.InvariantCulture);
        }

        private static bool Bool(object v)
        {
            if (v is bool b) return b;
            // Text must read "True" or "False" in any case, else FormatException; a number is true
            // when not zero.
            if (v is string t) return bool.Parse(t);
            return Num(v) != 0;
        }

        private void Blancos()
        {
            while (p < s.Length && char.IsWhiteSpace(s[p])) p++;
        }

        private bool Simbolo(string op)
        {
            Blancos();
            if (string.CompareOrdinal(s, p, op, 0, op.Length) != 0) return false;
            // "<" must not take the first half of "<>" or "<=", nor "=" the first half of "==".
            if (op.Length == 1 && p + 1 < s.Length && "<>=!&|".IndexOf(op[0]) >= 0 && "<>=&|".IndexOf(s[p + 1]) >= 0
                && !(op == "=" && s[p + 1] != '=') && !(op == "&" && s[p + 1] != '&') && !(op == "|" && s[p + 1] != '|'))
                return false;
            // Example: in "a && b", Suma refuses "&" because another "&" follows, so And then
            // takes "&&".
            p += op.Length;
            return true;
        }

        private bool Palabra(string w)
        {
            Blancos();
            if (p + w.Length > s.Length || string.Compare(s, p, w, 0, w.Length, StringComparison.OrdinalIgnoreCase) != 0) return false;
            // The keyword must end at a character that is not a letter, digit or underscore: "x OR
            // y" matches, but "ORIGEN" does not.
            if (p + w.Length < s.Length && (char.IsLetterOrDigit(s[p + w.Length]) || s[p + w.Length] == '_')) return false;
            p += w.Length;
            return true;
        }
    }
}
