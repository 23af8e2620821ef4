using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace TORRIFEN.Functions
{
    /// <summary>
    /// Settings kept by name in Config.ini beside the program, one Name=Value line each. Keys are
    /// the values of a settings enum (the handheld's CParams, the back office's Speedy.CParams).
    /// </summary>
    public class Config
    {
        static Config config;
        readonly Dictionary<string, string> values = new Dictionary<string, string>();
        readonly string file = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config.ini");

        private Config()
        {
            if (!File.Exists(file)) return;
            foreach (string line in File.ReadAllLines(file, Encoding.UTF8))
            {
                int i = line.IndexOf('=');
                if (i > 0) values[line.Substring(0, i)] = line.Substring(i + 1);
            }
        }

        public static Config GetConfig
        {
            get { return config ?? (config = new Config()); }
        }

        /// <summary>
        /// The stored text, or "" when the key was never set.
        /// </summary>
        public string GetValue(Enum key)
        {
            return GetValue(key, "");
        }

        public string GetValue(Enum key, object defaultValue)
        {
            string value;
            return values.TryGetValue(key.ToString(), out value) ? value : Convert.ToString(defaultValue);
        }

        /// <summary>
        /// Adds the key or replaces its value. Dates are kept in Cevir's text form.
        /// </summary>
        public void Add(Enum key, object value)
        {
            values[key.ToString()] = value is DateTime ? Cevir.DateToString((DateTime)value) : Convert.ToString(value);
        }

        public void Save()
        {
            List<string> lines = new List<string>();
            foreach (KeyValuePair<string, string> v in values) lines.Add(v.Key + "=" + v.Value);
            File.WriteAllLines(file, lines.ToArray(), Encoding.UTF8);
        }
    }
}
