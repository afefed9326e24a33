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

namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    /// <summary>
    /// A document that belongs to a measurement routine (a report, a drawing...).
    /// </summary>
    public interface IFileRoutineDocument : IFile
    {
    }

    /// <summary>
    /// A file of no kind the host knows, offered by a service as it is.
    /// </summary>
    public interface IFileGenericDocument : IFile
    {
    }

    /// <summary>
    /// Another file that goes with a routine (auxiliary input and output files).
    /// </summary>
    public interface IFileOther : IFile
    {
    }
}
