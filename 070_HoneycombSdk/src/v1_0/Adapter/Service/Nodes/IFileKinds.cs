namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    /// <summary>
    /// A CAD model file that goes with a routine.
    /// </summary>
    public interface IFileCAD : IFile
    {
    }

    /// <summary>
    /// An inspection plan file.
    /// </summary>
    public interface IFileInspectionPlan : IFile
    {
    }

    /// <summary>
    /// A probe file.
    /// </summary>
    public interface IFileProbe : IFile
    {
    }

    /// <summary>
    /// A node that holds other nodes.
    /// </summary>
    public interface ICanBeParent : INode
    {
    }

    /// <summary>
    /// A branch (version line) of a branchable node.
    /// </summary>
    public interface IBranch
    {
        string Name { get; set; }
    }
}
