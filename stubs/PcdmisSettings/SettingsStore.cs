// Stand-in for the host settings library PcdmisSettings.dll: where the stand-in keeps its settings.
// Settings live in plain JSON files ({"SearchKey": "value"} or {"SearchKey": ["level0", "level1", ...]})
// in one folder: the environment variable PCDMIS_SETTINGS_DIR, else <LocalApplicationData>/PcdmisSettings.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Web.Script.Serialization;

namespace PcdmisSettings
{
    internal static class SettingsStore
    {
        internal const string UserSettingsFileName = "UserSettings.json";

        internal static string Folder
        {
            get
            {
                string folder = Environment.GetEnvironmentVariable("PCDMIS_SETTINGS_DIR");
                if (string.IsNullOrEmpty(folder))
                    folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "PcdmisSettings");
                return folder;
            }
        }

        internal static string UserSettingsFile => Path.Combine(Folder, UserSettingsFileName);

        /// <summary>A host path (e.g. C:\ProgramData\...\SystemSettings.json) that does not exist here is looked up by its file name in Folder.</summary>
        internal static string Resolve(string file)
        {
            if (string.IsNullOrEmpty(file) || File.Exists(file))
                return file;
            string name = file.Substring(file.LastIndexOfAny(new[] { '\\', '/' }) + 1);
            return Path.Combine(Folder, name);
        }

        internal static Dictionary<string, object> Load(string file)
        {
            if (string.IsNullOrEmpty(file) || !File.Exists(file))
                return new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            var data = new JavaScriptSerializer().Deserialize<Dictionary<string, object>>(File.ReadAllText(file))
                       ?? new Dictionary<string, object>();
            return new Dictionary<string, object>(data, StringComparer.OrdinalIgnoreCase);
        }

        internal static void Save(string file, Dictionary<string, object> data)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(file));
            File.WriteAllText(file, new JavaScriptSerializer().Serialize(data));
        }

        /// <summary>The value of key at the given level; a single value stands for every level.</summary>
        internal static string Get(Dictionary<string, object> data, string key, int index)
        {
            if (key == null || !data.TryGetValue(key, out object value) || value == null)
                return null;
            if (value is string text)
                return text;
            if (value is IList list)
            {
                if (list.Count == 0)
                    return null;
                object item = list[index >= 0 && index < list.Count ? index : 0];
                return item == null ? null : Convert.ToString(item, System.Globalization.CultureInfo.InvariantCulture);
            }
            if (value is bool flag)
                return flag ? "true" : "false";
            return Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture);
        }
    }
}
