/*
 * Wraps a PARAMETROS object tied to an Entorno and exposes the fields of its current row as
 * read-only properties. The table is loaded through Consultar on first use. Setear picks one row
 * by exact code and GetParms returns a copy of the rows whose code starts with a prefix. Both work
 * by setting the RowFilter of the same DefaultView, so each call replaces the filter left by the
 * one before.
 */
using Comunes;
using System;
using System.Text;

namespace SylaVel
{
    public class ParametrosHelper : IParametrosHelper
    {
        private Entorno EN_;
 

        public Entorno EN
        {
            get
            {
                return EN_;
            }

            // The first assignment creates Par with the given Entorno; later assignments pass the
            // new Entorno to the existing Par instead of replacing it.
            set
            {
                EN_ = value;

                if (Par == null)
                {
                    Par = new PARAMETROS(value);
                }
                else
                {
                    Par.EN = value;
                }
            }
        }

        private PARAMETROS Par;

        public ParametrosHelper(Entorno e)
        {
            // Assigning through the property runs its setter, so Par already exists once this line
            // returns.
            EN = e;

            if (Par == null)
            {
                Par = new PARAMETROS(e);
            }
        }

        /// <summary>
        /// Each getter reads straight through to Par with no caching here.
        /// </summary>
        public bool BOOLE1_
        {
            get
            {
                return Par.BOOLE1_;
            }
        }

        public bool BOOLE2_
        {
            get
            {
                return Par.BOOLE2_;
            }
        }

        public string CODIGO_
        {
            get
            {
                return Par.CODIGO_;
            }
        }

        public string CONFIG_
        {
            get
            {
                return Par.CONFIG_;
            }
        }

        public string DESCRI_
        {
            get
            {
                return Par.DESCRI_;
            }
        }

        public short EMPRES_
        {
            get
            {
                return Par.EMPRES_;
            }
        }

        public DateTime FECHA1_
        {
            get
            {
                return Par.FECHA1_;
            }
        }

        public DateTime FECHA2_
        {
            get
            {
                return Par.FECHA2_;
            }
        }

        public string MEMO1_
        {
            get
            {
                return Par.MEMO1_;
            }
        }

        public string MEMO2_
        {
            get
            {
                return Par.MEMO2_;
            }
        }

        public decimal NUMER1_
        {
            get
            {
                return Par.NUMER1_;
            }
        }

        public decimal NUMER2_
        {
            get
            {
                return Par.NUMER2_;
            }
        }

        /// <summary>
        /// Reloads the parameters; any exception is swallowed, so callers get no sign that the
        /// reload failed.
        /// </summary>
        public void Reset()
        {
            try
            {
                Par.Consultar();
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Returns false when no row has exactly this code; otherwise the first match is handed to
        /// SetProperty. Quotes are doubled, so O'Brien becomes the filter CODIGO_='O''Brien'.
        /// </summary>
        public bool Setear(string sCodigo)
        {
            if (Par.dt == null)
            {
                Par.Consultar();
            }

            Par.dt.DefaultView.RowFilter = "CODIGO_='" + EscaparValor(sCodigo) + "'";

            if (Par.dt.DefaultView.Count < 1)
            {
                return false;
            }
            else
            {
                Par.SetProperty(Par.dt.DefaultView[0].Row);
                return true;
            }
           
        }

        /// <summary>
        /// ToTable copies the filtered rows into a new DataTable. For the prefix VEN the filter is
        /// CODIGO_ LIKE 'VEN%'; a null or empty prefix gives '%' and returns every row.
        /// </summary>
        public System.Data.DataTable GetParms(string sPrefijo)
        {
            if (Par.dt == null)
            {
                Par.Consultar();
            }

            Par.dt.DefaultView.RowFilter = "CODIGO_ LIKE '"+EscaparLike(sPrefijo)+"%'";

            return Par.dt.DefaultView.ToTable();
        }

        private static string EscaparValor(string valor)
        {
            return (valor ?? string.Empty).Replace("'", "''");
        }

        /// <summary>
        /// Wraps *, %, [ and ] in brackets so the filter treats them as plain characters, and
        /// doubles single quotes. For example, 10% becomes 10[%].
        /// </summary>
        public static string EscaparLike(string valor)
        {
            StringBuilder sb = new StringBuilder();

            foreach (char c in valor ?? string.Empty)
            {
                if (c == '*' || c == '%' || c == '[' || c == ']')
                {
                    sb.Append('[').Append(c).Append(']');
                }
                else if (c == '\'')
                {
                    sb.Append("''");
                }
                else
                {
                    sb.Append(c);
                }
            }

            return sb.ToString();
        }

        /// <summary>
        /// Like the getters above, this one reads straight from Par.
        /// </summary>
        public string TEXTO1_
        {
            get
            {
                return Par.TEXTO1_;
            }
        }

        public string TEXTO2_
        {
            get
            {
                return Par.TEXTO2_;
            }
        }

    }
}
