/*
 * Carries a repository and its file name for loading.
 */
using BlueFire.Core.Data;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Model
{
    [System.Serializable]
    public class LoadRepositoryEvent : ServiceEvent
    {
        /// <summary>
        /// Leaves both get-only properties null, since only the two-argument constructor sets them.
        /// </summary>
        public LoadRepositoryEvent() { }
        /// <summary>
        /// The parameter names match the properties, so JSON reading binds them here.
        /// </summary>
        [JsonConstructor]
        public LoadRepositoryEvent(Repository repository, string fileName)
        {
            Repository = repository;
            FileName = fileName;
        }

        [JsonProperty]
        public Repository Repository { get; }
        [JsonProperty]
        public string FileName { get; }
    }
}
