namespace BlueFire.Core.Data.Interfaces
{
    /// <summary>
    /// Tells ICadIdMapper how to read the untyped cadModel argument: as a path string or as a model
    /// object.
    /// </summary>
    public enum CadModelType
    {
        /// <summary>
        /// File/FullPath to cad
        /// </summary>
        FilePath,
        /// <summary>
        /// cadModel is actaully an instance of CADModel. No file read needs to be performed.
        /// </summary>
        FileObject
    }

    public interface ICadIdMapper
    {
        /// <summary>
        /// Returns false when no id can be resolved; cadId then carries no usable value.
        /// </summary>
        bool TryResolveCadId(object cadModel, CadModelType type, out string cadId);
    }
}
