/*
 * File node that carries a settable revision UID string.
 */
using Honeycomb.Sdk.v1_0.Adapter.Security;

namespace Honeycomb.Sdk.v1_0.Adapter.Service.Nodes
{
    public interface IFileMeasurementRoutine : IFile
    {
        #region Properties

        string RevisionUid { get; set; }

        #endregion
    }
}
