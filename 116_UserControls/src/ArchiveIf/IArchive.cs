/*
 * Declares six read-write string settings for an archive location: path, directory, path filter,
 * default and disabled content filters, and extension.
 */
using System.Reflection.Emit;

namespace UserControls.ArchiveIf
{
    /// <summary>
    /// Archive Folder
    /// </summary>
    public interface IArchive
    {
        string LocalPath { get; set; }
        string LocalDirectory { get; set; }
        string LocalPathFilter { get; set; }
        string DefaultContentFilter { get; set; }
        string ArchiveExtension { get; set; }
        string DisableContentFilter { get; set; }
    }
}
