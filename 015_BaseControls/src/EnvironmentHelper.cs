/*
 * Reads per-company connection data, module switches, branding values and per-session user flags
 * from the Wisej application's dynamic configuration and session stores. The empresas section maps
 * each alias to a company entry, and the connection getters look up the entry named by
 * Application.Session.Alias, so that alias must be set before they are called. The properties keep
 * nothing in static fields: every read and write goes to the current session, so each browser
 * session sees its own values.
 */
using SylaVel;
using Serilog;
using System.Collections.Generic;
using System.Linq;
using Wisej.Web;

public static class EnvironmentHelper
{
    public readonly static bool isDebugMode;

    /// <summary>
    /// Counts the entries under empresas, giving 0 when the section is absent.
    /// </summary>
    public static int CantidadEmpresas()
    {
        dynamic? empresas = Application.Configuration.Settings.empresas;
        return empresas != null ? Enumerable.Count((dynamic)empresas) : 0;
    }

    /// <summary>
    /// Takes the Name of the first empresas entry. It returns null when the section is absent, and
    /// Enumerable.First throws if the section exists but is empty.
    /// </summary>
    public static string DefaultAlias()
    {
        var empresas = Application.Configuration.Settings.empresas;
        dynamic? Alias = null;
        if (empresas != null)
        {
            Alias = Comunes.FuncionesComunes.NNString(Enumerable.First(empresas).Name);
        }

        return Alias;
    }

    /// <summary>
    /// True only when empresas has an entry under exactly this key. A missing section also gives
    /// false.
    /// </summary>
    public static bool HayAlias(string buscar)
    {
        var empresas = Application.Configuration.Settings.empresas;
        dynamic? Encontrado = null;
        if (empresas != null)
        {
            Encontrado = empresas[buscar];
        }

        return (Encontrado != null);
    }

    /// <summary>
    /// A module is enabled only when its value is exactly "si". A missing section, a missing key or
    /// any other value gives false.
    /// </summary>
    public static bool AptoClientes()
    {
        var modulos = Application.Configuration.Settings.modulos;
        dynamic? acceso = null;
        if (modulos != null)
        {
            acceso = modulos["B2BClientes"];
        }

        return (acceso != null && acceso == "si");
    }

    public static bool AptoVendedores()
    {
        var modulos = Application.Configuration.Settings.modulos;
        dynamic? acceso = null;
        if (modulos != null)
        {
            acceso = modulos["B2BVendedores"];
        }

        return (acceso != null && acceso == "si");
    }

    public static bool AptoInternos()
    {
        var modulos = Application.Configuration.Settings.modulos;
        dynamic? acceso = null;
        if (modulos != null)
        {
            acceso = modulos["ERPUsuarios"];
        }

        return (acceso != null && acceso == "si");
    }

    /// <summary>
    /// Indexes empresas by the session alias. The outer NNString call also gets null when the
    /// section is absent, because Servidor is never assigned then.
    /// </summary>
    public static string GetServer()
    {
        var alias = Application.Session.Alias;
        var empresas = Application.Configuration.Settings.empresas;
        dynamic? Servidor = null;
        if (empresas != null)
        {
            Servidor = Comunes.FuncionesComunes.NNString(Application.Configuration.Settings.empresas[alias].server);
        }

        return Comunes.FuncionesComunes.NNString(Servidor);
    }

    public static string GetNombre()
    {
        var alias = Application.Session.Alias;
        var empresas = Application.Configuration.Settings.empresas;
        dynamic? Nombre = null;
        if (empresas != null)
        {
            Nombre = Comunes.FuncionesComunes.NNString(Application.Configuration.Settings.empresas[alias].nombre);
        }

        return Comunes.FuncionesComunes.NNString(Nombre);
    }

    public static string GetBase()
    {
        var alias = Application.Session.Alias;
        var empresas = Application.Configuration.Settings.empresas;
        dynamic? Base = null;
        if (empresas != null)
        {
            Base = Comunes.FuncionesComunes.NNString(Application.Configuration.Settings.empresas[alias].database);
        }

        return Comunes.FuncionesComunes.NNString(Base);
    }

    /// <summary>
    /// Same lookup as GetServer, but the port goes through NNInt32 instead of NNString.
    /// </summary>
    public static int GetPort()
    {
        var alias = Application.Session.Alias;
        var empresas = Application.Configuration.Settings.empresas;
        dynamic? Puerto = null;
        if (empresas != null)
        {
            Puerto = Comunes.FuncionesComunes.NNInt32(Application.Configuration.Settings.empresas[alias].port);
        }

        return Comunes.FuncionesComunes.NNInt32(Puerto);
    }

    public static string GetUser()
    {
        var alias = Application.Session.Alias;
        var empresas = Application.Configuration.Settings.empresas;
        dynamic? Usuario = null;
        if (empresas != null)
        {
            Usuario = Comunes.FuncionesComunes.NNString(Application.Configuration.Settings.empresas[alias].user);
        }

        return Comunes.FuncionesComunes.NNString(Usuario);
    }

    public static string GetPass()
    {
        var alias = Application.Session.Alias;
        var empresas = Application.Configuration.Settings.empresas;
        dynamic? Password = null;
        if (empresas != null)
        {
            Password = Comunes.FuncionesComunes.NNString(Application.Configuration.Settings.empresas[alias].pass);
        }

        return Comunes.FuncionesComunes.NNString(Password);
    }

    public static string Titulo()
    {
        return Application.Configuration.Settings.titulo;
    }

    public static string Llave()
    {
        return Application.Configuration.Settings.llave;
    }

    public static string favicon()
    {
        return Application.Configuration.Settings.favicon;
    }

    /// <summary>
    /// An empty or missing logo setting falls back to the bundled default image path.
    /// </summary>
    public static string urlLogo()
    {
        var Logo = Application.Configuration.Settings.logo;
        return (string.IsNullOrEmpty(Logo) ? "/Images/sabio-logo.png" : Logo);
    }

    /// <summary>
    /// Stored in the session, so each user session keeps its own value; the getter casts whatever
    /// was last stored there.
    /// </summary>
    public static SylaVel.Entorno Ent
    {
        get => (SylaVel.Entorno)Application.Session.Ent;
        set => Application.Session.Ent = value;
    }

    /// <summary>
    /// The getter casts the session value to bool, so the flag should be assigned, for example at
    /// login, before it is read.
    /// </summary>
    public static bool SoyCliente
    {
        get => (bool)Application.Session.SoyCliente;
        set => Application.Session.SoyCliente = value;
    }

    public static bool SoyVendedor
    {
        get => (bool)Application.Session.SoyVendedor;
        set => Application.Session.SoyVendedor = value;
    }

    public static bool SoyInterno
    {
        get => (bool)Application.Session.SoyInterno;
        set => Application.Session.SoyInterno = value;
    }

    /// <summary>
    /// True only when Wisej reports the device as exactly "Mobile".
    /// </summary>
    public static bool SoyMobile
    {
        get => Application.Browser.Device == "Mobile";
    }

    /// <summary>
    /// Creates the list in the session on first read, so callers can add to it without a null
    /// check. Later reads in the same session return that same list.
    /// </summary>
    public static List<BasePanel> OpenPanels
    {
        get
        {
            if (Application.Session.OpenPanels == null)
                Application.Session.OpenPanels = new List<BasePanel>();

            return (List<BasePanel>)Application.Session.OpenPanels;
        }
    }
}
