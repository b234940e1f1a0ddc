// Stands in for the AFIP web services: what the services remember (last numbers, authorized vouchers, CAEA, remitos).
using System;
using System.Collections.Generic;
using System.IO;
using System.Security.Cryptography;
using System.Text.Json;

namespace AfipServer
{
    public class Store
    {
        /// <summary>Last authorized number per service, CUIT, point of sale and voucher type.</summary>
        public Dictionary<string, long> Last { get; set; } = new();
        /// <summary>Authorized vouchers (their XML as answered by the query operations), by the same key plus the number.</summary>
        public Dictionary<string, string> Docs { get; set; } = new();
        /// <summary>Counters: request ids, remito codes.</summary>
        public Dictionary<string, long> Counters { get; set; } = new();
        /// <summary>Key that signs the login tickets, kept so that tickets outlive a restart.</summary>
        public string TicketKey { get; set; }

        private string _file;
        private readonly object _lock = new();

        public static Store Load(string file)
        {
            Store s = null;
            if (File.Exists(file))
            {
                try { s = JsonSerializer.Deserialize<Store>(File.ReadAllText(file)); } catch (JsonException) { }
            }
            s ??= new Store();
            s._file = file;
            if (string.IsNullOrEmpty(s.TicketKey))
            {
                s.TicketKey = Convert.ToBase64String(RandomNumberGenerator.GetBytes(32));
                s.Save();
            }
            return s;
        }

        public T Locked<T>(Func<T> f) { lock (_lock) { return f(); } }

        public void Save()
        {
            string dir = Path.GetDirectoryName(Path.GetFullPath(_file));
            Directory.CreateDirectory(dir);
            string tmp = _file + ".tmp";
            File.WriteAllText(tmp, JsonSerializer.Serialize(this, new JsonSerializerOptions { WriteIndented = true }));
            File.Move(tmp, _file, true);
        }

        public static string Key(params object[] parts) => string.Join("|", parts);

        public long GetLast(string key) => Last.TryGetValue(key, out var v) ? v : 0;

        public long Next(string counter)
        {
            long v = (Counters.TryGetValue(counter, out var c) ? c : 0) + 1;
            Counters[counter] = v;
            return v;
        }

        /// <summary>A new 14-digit authorization code.</summary>
        public static string NewCae()
        {
            var b = RandomNumberGenerator.GetBytes(8);
            ulong n = BitConverter.ToUInt64(b, 0) % 90000000000000UL + 10000000000000UL;
            return n.ToString();
        }
    }
}
