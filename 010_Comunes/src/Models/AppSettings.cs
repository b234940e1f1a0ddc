using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models
{
    /// <summary>
    /// The web site's settings file (appsettings.json under PUBLIC_PATH), as the site reads and
    /// rewrites it: everything sits under "Settings".
    /// </summary>
    public class AppSettings
    {
        public Settings Settings { get; set; } = new();
    }

    /// <summary>
    /// The web site's own members of Settings: its look, the API it signs in through, the site
    /// administrator and the scheduled services.
    /// </summary>
    public partial class Settings
    {
        [Display(Name = "Titulo")]
        public string Titulo { get; set; }

        [Display(Name = "Descripcion")]
        public string Descripcion { get; set; }

        [Display(Name = "Logo")]
        public string Logo { get; set; }

        [Display(Name = "Color Primario")]
        public string ColorPrimario { get; set; }

        [Display(Name = "URL de la API")]
        public string URLAPI { get; set; }

        [Display(Name = "Usuario Administrador")]
        public string AdminUser { get; set; }

        [Display(Name = "Clave Administrador")]
        public string AdminPassword { get; set; }

        public Dictionary<string, Servicio> Servicios { get; set; }

        public Modulos Modulos { get; set; }

        public HomePage HomePage { get; set; }
    }

    /// <summary>
    /// One scheduled task of the web site; Empresa and Tipo are picked from lists.
    /// </summary>
    public class Servicio
    {
        [Display(Name = "Nombre")]
        public string Nombre { get; set; }

        [Display(Name = "Empresa")]
        [Dropdown]
        public string Empresa { get; set; }

        [Display(Name = "CRON")]
        public string CRON { get; set; }

        [Display(Name = "Tipo")]
        [Dropdown]
        public string Tipo { get; set; }

        [Display(Name = "Manda Mail")]
        public bool MandaMail { get; set; }

        [Display(Name = "Correo de Aviso")]
        public string CorreoAviso { get; set; }
    }

    /// <summary>
    /// Section of the settings page for the modules of the site; no member is read yet.
    /// </summary>
    public class Modulos
    {
    }

    /// <summary>
    /// Section of the settings page for the home page; no member is read yet.
    /// </summary>
    public class HomePage
    {
    }
}
