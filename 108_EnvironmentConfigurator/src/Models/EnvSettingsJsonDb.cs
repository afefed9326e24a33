/*
 * Keeps two lists of settings strings read from one JSON file and writes the object back through
 * the shared writer.
 */
using EnvironmentConfigurator.Models;
using Newtonsoft.Json;
using System.Collections.Generic;

namespace EnvironmentConfigurator.Models
{
    public class EnvSettingsJsonDb
    {
        /// <summary>
        /// Newtonsoft skips this property, so the file path is never stored inside the file.
        /// </summary>
        [JsonIgnore]//prevent from serialization
        public string JsonDbFileName { get; set; }
        public List<string> DisableFunctionalities { get; set; }
        public List<string> PcdmisLevel { get; set; }

        public EnvSettingsJsonDb()
        {
            PcdmisLevel = new List<string>();
            DisableFunctionalities = new List<string>();
        }

        public EnvSettingsJsonDb(string jsonDbFile)
        {
            PcdmisLevel = new List<string>();
            DisableFunctionalities = new List<string>();
            connect(jsonDbFile);
        }

        /// <summary>
        /// Clears and refills the existing lists rather than replacing them. A repeated connect
        /// therefore never appends duplicates, and lists already handed out by the query methods
        /// see the new content.
        /// </summary>
        public void connect(string jsonDbFile)
        {
            JsonDbFileName = jsonDbFile;
            PcdmisLevel.Clear();
            PcdmisLevel.AddRange(EnvDBReader.ReadPCDMISModeTable(jsonDbFile));
            DisableFunctionalities.Clear();
            DisableFunctionalities.AddRange(EnvDBReader.ReadDisableFunctionalityTable(jsonDbFile));
        }

        /// <summary>
        /// Saves to the given path, which need not equal JsonDbFileName, then clears the stored
        /// name.
        /// </summary>
        public void disconnect(string jsonDbFile)
        {
            save(jsonDbFile);
            JsonDbFileName = string.Empty;
        }

        public void save(string jsonDbFile)
        {
            EnvDBWriter.Write(jsonDbFile, this);
        }

        /// <summary>
        /// Returns the live list, so a caller's edits are written by the next save.
        /// </summary>
        public List<string> queryPcdmisMode()
        {
            return PcdmisLevel;
        }

        public List<string> queryDisableFunctionalities()
        {
            return DisableFunctionalities;
        }
    }
}
