// Stand-in for toolkit SDK namespaces that 094_EquatorModeCommand imports while calling nothing in them.
namespace CytaVik.Toolkit.Command.Serializer.Implementation { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Command.Serializer.Implementation.Dependency { public static partial class NamespaceMarker { } }
namespace CytaVik.Toolkit.Extensions { public static partial class NamespaceMarker { } }
