/*
 * Serializable data-contract abstract base with an empty contract namespace that adds nothing to
 * the v5_0 SimpleSerializedModelBase it derives from.
 */
namespace Cannoli.v4_0.Base
{
    [System.Runtime.Serialization.DataContract(Namespace = "")]
    [System.Serializable]
    [System.Obsolete(@"Use Cannoli.v5_0.Base.ViewModels.Simple.SimpleSerializedModelBase instead", false)]
    public abstract class SimpleSerializedModelBase : Cannoli.v5_0.Base.ViewModels.Simple.SimpleSerializedModelBase
    {
        protected SimpleSerializedModelBase()
            : base()
        {
        }
    }
}
