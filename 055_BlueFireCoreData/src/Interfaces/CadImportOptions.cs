using Newtonsoft.Json;
using LanreFen.BlueFire.Core.Math.Units;

namespace BlueFire.Core.Data.Interfaces
{
    /// <summary>
    /// Decides what happens when an import meets a library item that already exists.
    /// </summary>
    public enum CadLibraryImportOption
    {
        /// <summary>
        /// Use the existing Library Item
        /// </summary>
        UseExisting,

        /// <summary>
        /// Replace existing Library Item with the updated CAD
        /// </summary>
        Override,

        /// <summary>
        /// Import as a new Library Item with a different name
        /// </summary>
        AutoRename
    }

    public enum TessellationAccuracy
    {
        Standard,
        Accurate,
        GridAccurate
    }

    public enum TessellationLevel
    {
        ExtraLow,
        Low,
        Medium,
        High,
        ExtraHigh
    }

    /// <summary>
    /// Holds the import settings passed to the import service and the CAD database, and is marked
    /// for JSON serialisation.
    /// </summary>
    [JsonObject]
    public interface ICadImportOptions
    {
        bool EnableSewing { get; set; }
        /// <summary>
        /// The tolerance is used only when EnableSewing is true.
        /// </summary>
        double SewingTolerance { get; set; }
        bool ImportConstructionAndReference { get; set; }
        bool ImportHiddenObjects { get; set; }
        bool SplitCad { get; set; }
        bool ImportSolids { get; set; }
        bool ImportSurfaces { get; set; }
        bool ImportWireFrames { get; set; }
        bool ImportAttributes { get; set; }
        bool ImportActiveFilter { get; set; }
        CadLibraryImportOption ImportOnExistingOption { get; set; }
        TessellationAccuracy Accuracy { get; set; }
        TessellationLevel Level { get; set; }
        LengthUnits DefaultUnits { get; set; }
        double Scale { get; set; }
    }
}
