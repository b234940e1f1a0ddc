using System;
using System.Data;
using System.IO;
using System.Net.Mail;
using System.Threading.Tasks;
using Comunes;

namespace SylaVel
{
    /// <summary>
    /// Sign-in of staff (USUARIOS), customers (CUENTAS) and sellers (VENDEDORES), and the e-mailed
    /// code with which an account sets its password. Passwords are kept as
    /// EncriptadorWS.EncriptarCadena gives them. Each sign-in answers one of: "OK", "MAL" (unknown,
    /// disabled or wrong password), "DUPLICADOS" (the name matches more than one account),
    /// "PIDE_CLAVE" (no password yet) or "VALIDAR" (the account was never validated).
    /// </summary>
    public partial class Entorno
    {
        private int CodigoEnviado;
        private string MailCodigo = "";
        private DateTime VenceCodigo;

        public string SetUser(string login, string pass, bool SinClave = false)
        {
            Conectar();
            DB.ClearAllParameters();
            DB.AddParameter("@LOGIN", (login ?? "").Trim().ToUpperInvariant());
            DataTable dt = Query("SELECT * FROM USUARIOS WHERE UPPER(LOGIN_) = CAST(@LOGIN AS VARCHAR(250))");
            DB.ClearAllParameters();
            string res = Estado(dt, "HABILI_", false, "CLAVE_", pass, SinClave);
            if (dt.Rows.Count == 1)
            {
                Usuario.SetProperty(dt.Rows[0]);
                QueTipoSoy = FuncionesComunes.ETiposDeUsuarios.INTERNO;
            }
            if (res == "OK") AbrirSesion();
            return res;
        }

        public async Task<string> SetUserAsync(string login, string pass, bool SinClave = false)
        {
            return await Task.Run(() => SetUser(login, pass, SinClave));
        }

        /// <summary>A customer of the portal, by its e-mail or its CUIT.</summary>
        public string SetCliente(string login, string pass, bool SinClave = false)
        {
            Conectar();
            DB.ClearAllParameters();
            DB.AddParameter("@LOGIN", (login ?? "").Trim().ToUpperInvariant());
            DataTable dt = Query("SELECT * FROM CUENTAS WHERE UPPER(MAIL_) = @LOGIN OR CAST(CUIT_ AS VARCHAR(250)) = @LOGIN");
            DB.ClearAllParameters();
            string res = Estado(dt, "HABILI_", false, "PASSWD_", pass, SinClave);
            if (dt.Rows.Count == 1)
            {
                CuentaB2B.SetProperty(dt.Rows[0]);
                QueTipoSoy = FuncionesComunes.ETiposDeUsuarios.CLIENTE;
            }
            if (res == "OK") AbrirSesion();
            return res;
        }

        /// <summary>A seller of the portal, by its e-mail.</summary>
        public string SetVendedor(string login, string pass, bool SinClave = false)
        {
            Conectar();
            DB.ClearAllParameters();
            DB.AddParameter("@LOGIN", (login ?? "").Trim().ToUpperInvariant());
            DataTable dt = Query("SELECT * FROM VENDEDORES WHERE UPPER(MAIL_) = @LOGIN");
            DB.ClearAllParameters();
            string res = Estado(dt, "DESHAB_", true, "PASSWD_", pass, SinClave);
            if (dt.Rows.Count == 1)
            {
                VendedorB2B.SetProperty(dt.Rows[0]);
                QueTipoSoy = FuncionesComunes.ETiposDeUsuarios.Vendedor;
            }
            if (res == "OK") AbrirSesion();
            return res;
        }

        private static string Estado(DataTable dt, string colHabilitado, bool habilitadoInvertido, string colClave, string pass, bool SinClave)
        {
            if (dt.Rows.Count == 0) return "MAL";
            if (dt.Rows.Count > 1) return "DUPLICADOS";
            DataRow r = dt.Rows[0];
            if (FuncionesComunes.NNBoolean(r[colHabilitado]) == habilitadoInvertido) return "MAL";
            string guardada = EncriptadorWS.DesEncriptarCadena(FuncionesComunes.NNString(r[colClave]));
            if (!SinClave)
            {
                if (string.IsNullOrEmpty(guardada)) return "PIDE_CLAVE";
                if (guardada != (pass ?? "").Trim()) return "MAL";
            }
            if (FuncionesComunes.NNDateTime(r["ACTIVO_"]) == default(DateTime)) return "VALIDAR";
            return "OK";
        }

        /// <summary>The company (the first one unless one was chosen) and the session flags.</summary>
        private void AbrirSesion()
        {
            if (Empresa.NUMERO_ == 0)
            {
                Empresa.NUMERO_ = FuncionesComunes.NNInt16(DB.GetNumber("SELECT MIN(NUMERO_) FROM EMPRESAS"));
            }
            Empresa.Validar();
            Logueado = true;
        }

        public void LogOut()
        {
            Logueado = false;
            Usuario = null;
            CuentaB2B = null;
            VendedorB2B = null;
            DesConectar();
        }

        /// <summary>The number of the staff user with that login, 0 when there is none.</summary>
        public short GetUsusarioXLogin(string login)
        {
            DB.ClearAllParameters();
            DB.AddParameter("@LOGIN", (login ?? "").Trim().ToUpperInvariant());
            short n = FuncionesComunes.NNInt16(DB.GetNumber("SELECT MIN(NUMERO_) FROM USUARIOS WHERE UPPER(LOGIN_) = CAST(@LOGIN AS VARCHAR(250))"));
            DB.ClearAllParameters();
            return n;
        }

        /// <summary>
        /// Sends a six-digit code to the address, with which VerificarCodigo then sets the
        /// password of the account that tried to sign in. The message is written to the mail
        /// folder of the program (LOCAL_PATH/Mails) as an .eml file.
        /// </summary>
        public string EnviarCodigo(string mail)
        {
            try
            {
                CodigoEnviado = new Random().Next(100000, 1000000);
                MailCodigo = (mail ?? "").Trim();
                VenceCodigo = DateTime.Now.AddMinutes(30);
                string carpeta = Path.Combine(FuncionesComunes.LOCAL_PATH, "Mails");
                Directory.CreateDirectory(carpeta);
                using (MailMessage m = new MailMessage(string.IsNullOrEmpty(Empresa.MAIL_) ? "no-reply@localhost" : Empresa.MAIL_, MailCodigo))
                using (SmtpClient smtp = new SmtpClient { DeliveryMethod = SmtpDeliveryMethod.SpecifiedPickupDirectory, PickupDirectoryLocation = carpeta })
                {
                    m.Subject = "Código de validación";
                    m.Body = "Su código de validación es " + CodigoEnviado.ToString() + ". Vence en 30 minutos.";
                    smtp.Send(m);
                }
                return "OK";
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteLog(ex, "EnviarCodigo");
                return "No se pudo enviar el código: " + ex.Message;
            }
        }

        /// <summary>
        /// With the code last sent, stores the new password (and the address, for a customer)
        /// on the account that tried to sign in and marks it validated.
        /// </summary>
        public string VerificarCodigo(int codigo, string pass)
        {
            if (CodigoEnviado == 0 || DateTime.Now > VenceCodigo) return "Primero solicite un código.";
            if (codigo != CodigoEnviado) return "El código no es correcto.";
            string clave = EncriptadorWS.EncriptarCadena((pass ?? "").Trim());
            string strErr = "";
            bool ok;
            if (QueTipoSoy == FuncionesComunes.ETiposDeUsuarios.CLIENTE)
            {
                CuentaB2B.PASSWD_ = clave;
                CuentaB2B.MAIL_ = MailCodigo;
                CuentaB2B.ACTIVO_ = DateTime.Now;
                ok = CuentaB2B.Modificar("", ref strErr);
            }
            else if (QueTipoSoy == FuncionesComunes.ETiposDeUsuarios.Vendedor)
            {
                VendedorB2B.PASSWD_ = clave;
                VendedorB2B.ACTIVO_ = DateTime.Now;
                ok = VendedorB2B.Modificar("", ref strErr);
            }
            else
            {
                Usuario.CLAVE_ = clave;
                Usuario.ACTIVO_ = DateTime.Now;
                ok = Usuario.Modificar("", ref strErr);
            }
            if (!ok) return "No se pudo guardar la clave: " + strErr;
            CodigoEnviado = 0;
            return "OK";
        }
    }
}
