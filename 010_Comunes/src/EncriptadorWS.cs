using System;
using System.Security.Cryptography;
using System.Text;

namespace Comunes
{
    /// <summary>
    /// Reversible encryption of the passwords the program stores (users, accounts, connections):
    /// the UTF-8 text XORed with a SHA-256 keystream, written as Base64 (a password of up to 30
    /// characters fits in 40). A text that is not such a value decrypts to "".
    /// </summary>
    public static class EncriptadorWS
    {
        private static readonly byte[] Clave = Encoding.UTF8.GetBytes("Comunes.EncriptadorWS");

        private static byte[] Aplicar(byte[] datos)
        {
            byte[] r = new byte[datos.Length];
            using (SHA256 sha = SHA256.Create())
            {
                for (int bloque = 0; bloque * 32 < datos.Length; bloque++)
                {
                    byte[] semilla = new byte[Clave.Length + 4];
                    Buffer.BlockCopy(Clave, 0, semilla, 0, Clave.Length);
                    Buffer.BlockCopy(BitConverter.GetBytes(bloque), 0, semilla, Clave.Length, 4);
                    byte[] flujo = sha.ComputeHash(semilla);
                    for (int i = 0; i < 32 && bloque * 32 + i < datos.Length; i++)
                    {
                        r[bloque * 32 + i] = (byte)(datos[bloque * 32 + i] ^ flujo[i]);
                    }
                }
            }
            return r;
        }

        public static string EncriptarCadena(string texto)
        {
            if (string.IsNullOrEmpty(texto)) return "";
            return Convert.ToBase64String(Aplicar(Encoding.UTF8.GetBytes(texto)));
        }

        public static string DesEncriptarCadena(string texto)
        {
            if (string.IsNullOrEmpty(texto)) return "";
            try
            {
                return Encoding.UTF8.GetString(Aplicar(Convert.FromBase64String(texto)));
            }
            catch (FormatException)
            {
                return "";
            }
        }
    }
}
