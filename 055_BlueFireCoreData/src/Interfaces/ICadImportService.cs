/*
 * Contract for importing a CAD file into a list of import items, importing into a cache, preparing
 * a cached id for analysis and cleaning up. Each import item carries its CAD and brep ids, a
 * transform, a drawing flag and its options.
 */
using BlueFire.Core.Data.Cell;
using LanreFen.BlueFire.Core.Data;
using BlueFire.Core.Data.Workspaces;
using LanreFen.BlueFire.Core.Math.Units;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Interfaces
{
    /// <summary>
    /// A generic interface which defines required methods for importing cad files into <see cref="CadLibraryItem"/>
    /// </summary>
    public interface ICadImportService
    {
        List<ICadImportItem> ImportCadFile(string fileName, ICadImportOptions options);
        void ImportToCache(string filename, bool isSysCad, bool isSplit, ICadImportOptions options);
        void PrepareForAnalysis(string cadId);
        void CleanUp();
    }

    public interface ICadImportItem
    {
        Transform Transform { get; set; }
        string Name { get; set; }
        string CadId { get; set; }
        string BrepId { get; set; }
        bool IsDrawing { get; set; }
        /// <summary>
        /// Keeps the options with each item, so the settings used stay with the result.
        /// </summary>
        ICadImportOptions ImportOptions { get; set; }
    }
}
