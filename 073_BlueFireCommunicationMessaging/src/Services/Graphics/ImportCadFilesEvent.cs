/*
 * Requests import of a list of CAD files, each described by a CadInfo holding an id, split and
 * system flags, and import options.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using BlueFire.Core.Data.Interfaces;

namespace BlueFire.Communication.Messaging.Services.Graphics
{
    public class CadInfo
    {
        /// <summary>
        /// Leaves every property at its default, for code that fills them through the setters.
        /// </summary>
        public CadInfo(){}
        public CadInfo(string cadId, bool isSplit, bool isSystem, ICadImportOptions importOptions)
        {
            CadId = cadId;
            IsSplit = isSplit;
            IsSystem = isSystem;
            ImportOptions = importOptions;
        }

        public string CadId { get; set; }
        public bool IsSplit { get; set; }
        public bool IsSystem { get; set; }
        public ICadImportOptions ImportOptions { get; set; }

        /// <summary>
        /// Two entries count as equal when the id and both flags match; ImportOptions is ignored,
        /// so entries that differ only in options compare equal, and a non-CadInfo or null argument
        /// gives false.
        /// </summary>
        public override bool Equals(object obj)
        {
            var c = obj as CadInfo;
            if (c == null)
                return false;
            return CadId == c.CadId && IsSplit == c.IsSplit && IsSystem == c.IsSystem;
        }
    }

    [System.Serializable]
    public class ImportCadFilesEvent: ServiceEvent
    {
        /// <summary>
        /// The caller's list object is kept as it is.
        /// </summary>
        public ImportCadFilesEvent(IList<CadInfo> cadFiles)
        {
            FilesToImport = cadFiles;
        }

        public IList<CadInfo> FilesToImport { get; set; }
    }
}
