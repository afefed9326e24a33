namespace LanreFen.BlueFire.Core.Interfaces.Settings
{
    /// <summary>
    ///  For defining cad import related paths
    /// </summary>
    public interface ICadImportSettings : IBaseSettings
    {
        /// <summary>
        /// User and system CAD library folders, and the path of the import database file.
        /// </summary>
        string CadLibraryFolderPath { get; set; }
        string SystemCadLibraryFolderPath { get; set; }
        string CadImportDbFile { get; set; }
    }
}
