/*
 * Plain settings holder that implements IArchive with six auto-implemented string properties; it
 * has no validation or defaults, so each value starts as null.
 */
namespace UserControls.ArchiveIf
{
    /// <summary>
    /// Archive Folder
    /// </summary>
    public class Archive : IArchive
    {
        #region IArchive
        public string LocalPath { get; set; }
        public string LocalDirectory { get; set; }
        public string LocalPathFilter { get; set; }
        public string DefaultContentFilter { get; set; }
        public string ArchiveExtension { get; set; }
        public string DisableContentFilter { get; set; }
        #endregion
    }
}
