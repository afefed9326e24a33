/*
 * Contract for a store of CAD file metadata keyed by CAD id. Single entries can be read or stored,
 * all entries can be fetched at once, and whole dictionaries can be written to or read from a
 * named file. Each record holds a name, length, last write time and split flag.
 */
using System;
using System.Collections.Concurrent;


namespace BlueFire.Core.Data.Interfaces
{
    public interface ICadDataBase
    {
        bool NeedToOverride(string fullPath);
        /// <summary>
        /// fileName is passed by ref, so an implementation may hand back a different name.
        /// </summary>
        bool ExistsInDataBase(string cadId, ICadImportOptions options, ref string fileName);
        bool TryGetMetaData(string id, out ICadFileMetadata metaData);

        bool TryGetAllMetaData(out ConcurrentDictionary<string, ICadFileMetadata> result);

        void StoreMetaData(string cadId, ICadFileMetadata metaData);
        void StoreNewMetaDataToFile(ConcurrentDictionary<string, ICadFileMetadata> dictionary, string fileName);

        bool GetAllMetaDataFromFile(out ConcurrentDictionary<string, ICadFileMetadata> fileMetaData, string fileName);
    }

    public interface ICadFileMetadata
    {
        string Name { get; set; }

        long Length { get; set; }

        DateTime LastWriteTime { get; set; }

        bool IsSplit { get; set; }
    }
}
