/*
 * Loads and stores an AppSettings object as indented JSON in appsettings.json under
 * FuncionesComunes.PUBLIC_PATH. The interface exposes only the read and write pair.
 */
using Comunes;
using Comunes.Models;
using Comunes.Seguridad;
using Newtonsoft.Json;
using System.IO;
using System.Net.Mail;
using static System.Net.Mime.MediaTypeNames;

namespace SabioWeb.Shared.Services
{
    public interface IAppSettingsService
    {
        AppSettings GetAppSettings();
        void SaveAppSettings(AppSettings appSettings);
    }
    public class AppSettingsService : IAppSettingsService
    {
        private readonly string _filePath;
        public string FilePath => _filePath;

        public AppSettingsService()
        {
            // The path is fixed once per instance.
            _filePath = Path.Combine(FuncionesComunes.PUBLIC_PATH, "appsettings.json");
        }

        public AppSettings GetAppSettings()
        {
            // A missing file makes ReadAllText throw; no default settings are created.
            var settingsJson = File.ReadAllText(_filePath);
            // If the file holds the JSON literal null, this returns null.
            return JsonConvert.DeserializeObject<AppSettings>(settingsJson);
        }

        public void SaveAppSettings(AppSettings appSettings)
        {
            var settingsJson = JsonConvert.SerializeObject(appSettings, Newtonsoft.Json.Formatting.Indented);
            // The whole file is replaced with the new serialization.
            File.WriteAllText(_filePath, settingsJson);
        }
    }
}
