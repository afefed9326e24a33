namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    /// <summary>
    /// Represents any node in a multi-parent/multi-child heirarchy structure. A node has a name (not unique), uid (unique).
    /// </summary>
    
    public interface INode
    {
        #region Properties

        /// <summary>
        /// The user friendly name, which may contain underlying uneditable characters.
        /// </summary>
        string Name { get; set; }

        /// <summary>
        /// The unique identifer of the node, sometimes referred to in property editors as system name, hive, clsid.
        /// </summary>
        string UID { get; }

        #endregion
    }
}
