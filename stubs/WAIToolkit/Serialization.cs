// Stand-in for the toolkit SDK's CytaVik.Toolkit.Serialization (ISerializationListener).
namespace CytaVik.Toolkit.Serialization
{
    /// <summary>Called by the host around saving a command and after loading it again.</summary>
    public partial interface ISerializationListener
    {
        void DoBeforeSerialization();
        void DoAfterDeserialization();
    }
}
