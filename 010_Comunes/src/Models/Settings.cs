/*
 * Typed configuration tree. Settings holds the token signing key, the IP lookup key, a dictionary
 * of database connections keyed by alias, and sub-objects for monitoring, connection pooling, the
 * MercadoLibre sync worker, Swagger servers, Kestrel limits and MFA. Property initializers create
 * every sub-object and the dictionary, so a freshly built Settings has no null branches even when
 * nothing is set. Each property carries a Description attribute with its meaning, and many also
 * carry a Display attribute with a form label. The classes only hold values and defaults; none of
 * them checks ranges or rules across fields.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace Comunes.Models;

public partial class Settings
{
    [Description("Clave simétrica para firmar/validar tokens JWT. Debe tener 256+ bits en producción.")]
    [Display(Name = "Llave")]
    public string Llave { get; set; } = "";

    [Description("API Key de IPStack para resolver geolocalización por IP en alta de suscripciones. Vacío = no se consulta IPStack (no rompe el alta).")]
    [Display(Name = "API Key IPStack")]
    public string IPStackKey { get; set; } = "";

    /// <summary>
    /// Starts as an empty dictionary with the default string comparer, so alias lookups on this
    /// instance are case-sensitive.
    /// </summary>
    [Description("Diccionario de empresas conectadas: alias → datos de conexión Firebird.")]
    public Dictionary<string, Empresa> Empresas { get; set; } = new();

    [Description("Toggles de monitoreo de diagnóstico: memoria por request, pool ADO.NET, tamaño HTTP.")]
    public MonitoringConfig Monitoring { get; set; } = new();

    [Description("Configuración del pool de conexiones ADO.NET (Firebird/Npgsql) y reintentos EF Core.")]
    public ConnectionPoolConfig ConnectionPool { get; set; } = new();

    [Description("Configuración del worker de sincronización con MercadoLibre (MeliSync). Apagado por default; si Enabled=false el worker no se registra en DI.")]
    public MeliSyncConfig MeliSync { get; set; } = new();

    [Description("Servidores expuestos en Swagger UI (URLs absolutas para producción).")]
    public SwaggerConfig Swagger { get; set; } = new();

    /// <summary>
    /// The initializer sets all five limits explicitly. Four of them match KestrelConfig's own
    /// defaults, but keep-alive becomes 60 seconds instead of the class default of 120, so a fresh
    /// Settings reports 60.
    /// </summary>
    [Description("Límites Kestrel del proceso API: conexiones, body size, timeouts.")]
    public KestrelConfig KestrelAPI { get; set; } = new()
    {
        MaxConcurrentConnections = 500,
        MaxConcurrentUpgradedConnections = 100,
        MaxRequestBodySize = 52428800,
        KeepAliveTimeoutSeconds = 60,
        RequestHeadersTimeoutSeconds = 30
    };

    [Description("TOTP 2FA para usuarios internos del portal. Obligatorio=false omite MFA en el login.")]
    public MfaConfig Mfa { get; set; } = new();
}

/// <summary>
/// Obligatorio starts false and Kek starts empty, so a fresh instance skips MFA at login.
/// </summary>
public class MfaConfig
{
    /// <summary>
    /// Base64 of 32 bytes is 44 characters ending in one '=' pad. The 32 bytes form ten full 3-byte
    /// groups plus a 2-byte remainder, giving 11 four-character groups.
    /// </summary>
    [Description("KEK en base64 (32 bytes) para AES-GCM del secreto TOTP. Obligatorio si Obligatorio=true o si algún usuario tiene MFA activo.")]
    [Display(Name = "KEK MFA (base64, 32 bytes)")]
    public string Kek { get; set; } = "";

    /// <summary>
    /// Defaults to a fixed issuer name when no other is set.
    /// </summary>
    [Description("Issuer en otpauth:// (nombre en la app del teléfono).")]
    [Display(Name = "Issuer MFA (TOTP)")]
    public string Issuer { get; set; } = "Talratia";

    [Description("Si es true, el login interno exige MFA (enrol o código TOTP). Si es false, se omite MFA en login.")]
    [Display(Name = "MFA obligatorio para internos")]
    public bool Obligatorio { get; set; } = false;
}

/// <summary>
/// None of the string properties has an initializer, so on a new instance each one is null rather
/// than empty. SoloConsola starts false.
/// </summary>
public class Empresa
{
    [Description("Nombre legible de la empresa (etiqueta).")]
    [Display(Name = "Nombre de la Empresa")]
    public string Nombre {get;set;}

    [Description("Host del servidor Firebird (IP o DNS).")]
    [Display(Name = "Servidor")]
    public string Server {get;set;}

    [Description("Ruta o alias del archivo .fdb de la base de datos.")]
    [Display(Name = "Base de Datos")]
    public string Database {get;set;}

    /// <summary>
    /// Held as a string rather than a number, and this class assigns it no value.
    /// </summary>
    [Description("Puerto TCP del servidor Firebird (default 3050).")]
    [Display(Name = "Puerto")]
    public string Port {get;set;}

    [Description("Usuario de la base de datos (típicamente SYSDBA).")]
    [Display(Name = "Usuario")]
    public string User {get;set;}

    [Description("Contraseña de la base de datos.")]
    [Display(Name = "Contraseña")]
    public string Pass {get;set;}

    [Description("Cadena de conexión completa override (opcional). Si está vacía, la API arma una desde Server/Database/Port/User/Pass.")]
    [Display(Name = "Cadena de conexión")]
    public string ConnectionString {get;set;}

    [Description("Si es true, la conexión no admite login en el portal; solo Consola SQL para supervisores internos.")]
    [Display(Name = "Solo consola SQL")]
    public bool SoloConsola {get;set;}
}

/// <summary>
/// All three toggles start off. The thresholds default to 100 and 50 MB, so the moderate one sits
/// below the high one, but nothing here enforces that order.
/// </summary>
public class MonitoringConfig
{
    [Description("Habilita monitoreo del pool ADO.NET vía MON$ (impacto bajo en performance).")]
    [Display(Name = "Habilitar Monitoreo del Pool de Conexiones")]
    public bool EnablePoolMonitoring { get; set; } = false;

    [Description("Habilita medición de memoria por request (GCMemoryMiddleware). Costoso en alto tráfico.")]
    [Display(Name = "Habilitar monitoreo de memoria por request (GCMemoryMiddleware)")]
    public bool EnableMemoryMonitoring { get; set; } = false;

    [Description("Habilita medición de tamaño request/response (overhead de MemoryStream).")]
    [Display(Name = "Habilitar Medición de Tamaño HTTP")]
    public bool EnableHttpSizeMonitoring { get; set; } = false;

    [Description("Umbral en MB sobre el cual se loguea Warning de alta memoria por request.")]
    [Display(Name = "Umbral de Memoria Alta (MB)")]
    public int HighMemoryThresholdMB { get; set; } = 100;

    [Description("Umbral en MB sobre el cual se loguea Debug de memoria moderada por request.")]
    [Display(Name = "Umbral de Memoria Moderada (MB)")]
    public int ModerateMemoryThresholdMB { get; set; } = 50;
}

/// <summary>
/// With the defaults, pooling is on with 10 to 300 connections, a 60-second lifetime and a
/// 15-second wait to obtain one. No check here keeps MinPoolSize at or below MaxPoolSize.
/// </summary>
public class ConnectionPoolConfig
{
    [Description("Habilita pooling del proveedor ADO.NET. Recomendado true en producción.")]
    [Display(Name = "Habilitar Pooling")]
    public bool Pooling { get; set; } = true;

    [Description("Tamaño máximo del pool por cadena de conexión distinta.")]
    [Display(Name = "Tamaño Máximo del Pool")]
    public int MaxPoolSize { get; set; } = 300;

    [Description("Mínimo de conexiones idle que el proveedor intenta conservar. 0 es válido (sin piso).")]
    [Display(Name = "Tamaño Mínimo del Pool")]
    public int MinPoolSize { get; set; } = 10;

    [Description("Vida útil máxima de la conexión en el pool (segundos) antes de reciclarse.")]
    [Display(Name = "Vida Útil de Conexión (segundos)")]
    public int ConnectionLifeTime { get; set; } = 60;

    [Description("Tiempo máximo (segundos) para obtener una conexión del pool o abrir una nueva.")]
    [Display(Name = "Timeout de Conexión (segundos)")]
    public int ConnectionTimeout { get; set; } = 15;

    /// <summary>
    /// With the defaults, a failing operation gets at most 2 retries, each waiting no more than 2
    /// seconds.
    /// </summary>
    [Description("Cantidad máxima de reintentos de EF Core ante fallos transitorios. 0 desactiva la estrategia.")]
    [Display(Name = "EF Retry Max Count")]
    public int EfRetryMaxCount { get; set; } = 2;

    [Description("Demora máxima entre reintentos (segundos) para la estrategia de EF Core.")]
    [Display(Name = "EF Retry Max Delay (segundos)")]
    public int EfRetryMaxDelaySeconds { get; set; } = 2;
}

/// <summary>
/// Enabled starts false and Alias starts empty. The rule that Alias is required when Enabled is
/// true is not checked by this class.
/// </summary>
public class MeliSyncConfig
{
    [Description("Habilita el registro del worker MeliSyncWorkerService como hosted service. Apagado por default.")]
    [Display(Name = "Habilitar Worker MeliSync")]
    public bool Enabled { get; set; } = false;

    [Description("Alias (tenant) contra el que corre el worker de sincronización con MELI. Obligatorio si Enabled=true.")]
    [Display(Name = "Alias del tenant")]
    public string Alias { get; set; } = "";

    /// <summary>
    /// 300 seconds is 5 minutes. This int, like BatchSize, MaxReintentos and the delay, has no
    /// lower bound here, so zero or negative values are accepted by this class.
    /// </summary>
    [Description("Intervalo de polling en segundos entre lotes de eventos procesados por el worker (default 300 = 5 min).")]
    [Display(Name = "Polling (segundos)")]
    public int PollingIntervalSeconds { get; set; } = 300;

    [Description("Cantidad máxima de eventos por lote que procesa el worker en cada iteración.")]
    [Display(Name = "Tamaño de Batch")]
    public int BatchSize { get; set; } = 10;

    [Description("Máximo de reintentos por evento antes de marcarlo como fallido.")]
    [Display(Name = "Máximo de Reintentos")]
    public int MaxReintentos { get; set; } = 5;

    [Description("Delay entre eventos dentro de un mismo lote en milisegundos (evita saturar la API de MercadoLibre).")]
    [Display(Name = "Delay entre eventos (ms)")]
    public int DelayEntreEventosMs { get; set; } = 500;
}

/// <summary>
/// Servers starts as an empty list, so a fresh instance lists no servers.
/// </summary>
public class SwaggerConfig
{
    [Description("Lista de servidores OpenAPI (URL absoluta + descripción) que aparecen en el selector de Swagger UI.")]
    [Display(Name = "Servidores")]
    public List<SwaggerServer> Servers { get; set; } = new();
}

/// <summary>
/// Url and Description have no initializer, so they are null until set.
/// </summary>
public class SwaggerServer
{
    [Description("URL absoluta del servidor (ej: https://api.empresa.com).")]
    [Display(Name = "URL")]
    public string Url { get; set; }

    [Description("Descripción legible que aparece en el dropdown de Swagger.")]
    [Display(Name = "Descripción")]
    public string Description { get; set; }
}

/// <summary>
/// These are the defaults when a KestrelConfig is created directly. Settings.KestrelAPI overrides
/// them in its own initializer.
/// </summary>
public class KestrelConfig
{
    [Description("Máximo de conexiones TCP concurrentes que Kestrel acepta.")]
    [Display(Name = "Máximo de Conexiones Concurrentes")]
    public int MaxConcurrentConnections { get; set; } = 500;

    [Description("Máximo de conexiones upgraded a WebSocket concurrentes.")]
    [Display(Name = "Máximo de Conexiones WebSocket Concurrentes")]
    public int MaxConcurrentUpgradedConnections { get; set; } = 100;

    /// <summary>
    /// 52428800 is 50 × 1024 × 1024 bytes. This limit is a long, while the other limits are ints.
    /// </summary>
    [Description("Tamaño máximo del body de un request en bytes (default 50MB).")]
    [Display(Name = "Tamaño Máximo de Request Body (bytes)")]
    public long MaxRequestBodySize { get; set; } = 52428800;

    [Description("Timeout de KeepAlive en segundos. Reducir si el firewall corta conexiones idle (ej: SonicWall).")]
    [Display(Name = "Timeout de KeepAlive (segundos)")]
    public int KeepAliveTimeoutSeconds { get; set; } = 120;

    [Description("Timeout para recibir headers completos del request (segundos).")]
    [Display(Name = "Timeout de Headers (segundos)")]
    public int RequestHeadersTimeoutSeconds { get; set; } = 30;
}

/// <summary>
/// Separate from Settings: no Settings property holds it, and Path starts empty.
/// </summary>
public class PathBaseConfiguration
{
    [Description("Path base de la API. Vacío en desarrollo local, '/api' en producción detrás de Caddy.")]
    [Display(Name = "PathBase (para proxy inverso)")]
    public string Path { get; set; } = "";
}
