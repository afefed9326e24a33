// Stand-in for the toolkit SDK's CytaVik.Toolkit root (ToolkitFactory), CytaVik.Toolkit.Help
// (IHelpManager), CytaVik.Toolkit.Managers (ToolkitManager) and the namespaces the parts import
// without calling anything in them yet. Only the members the parts call.
using CytaVik.Toolkit.Command.CommandData;

namespace CytaVik.Toolkit
{
    public partial interface IToolkitFactory
    {
        IToolkitMetaData CreateIMetaData(string i_Key);
        IToolkitMetaData CreateIMetaData(string i_Key, bool i_Flag1, bool i_Flag2, bool i_Flag3, COORDS i_Coords, COORDTYPE i_CoordType);
    }

    /// <summary>The SDK's single factory of toolkit objects.</summary>
    public partial class ToolkitFactory : IToolkitFactory
    {
        private static readonly ToolkitFactory s_Instance = new ToolkitFactory();

        public static IToolkitFactory GetInstance() => s_Instance;

        public IToolkitMetaData CreateIMetaData(string i_Key) => new ToolkitMetaData(i_Key);

        public IToolkitMetaData CreateIMetaData(string i_Key, bool i_Flag1, bool i_Flag2, bool i_Flag3, COORDS i_Coords, COORDTYPE i_CoordType)
            => new ToolkitMetaData(i_Key, i_Flag1, i_Flag2, i_Flag3, i_Coords, i_CoordType, false, false, false);
    }
}

namespace CytaVik.Toolkit.Help
{
    public partial interface IHelpManager
    {
        /// <summary>Opens the help topic of that context number.</summary>
        void WebHelp(uint i_HelpContext);
    }
}

namespace CytaVik.Toolkit.Managers
{
    /// <summary>Base of the host's managers.</summary>
    public abstract partial class ToolkitManager
    {
    }
}

// Namespaces that parts import while calling nothing in them yet; later parts add theirs here.
namespace CytaVik.Toolkit.Tree { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Command.ExtensionMethods { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Managers.ExtensionMethods { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Execution.ExtensionMethods { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Version.ExtensionMethods { public static partial class NamespaceMarker { } }
