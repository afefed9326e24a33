// Namespaces that RoughnessEvaluation's files import while using nothing in them.
namespace RoughnessEvaluation.ViewModels { internal static partial class NamespaceMarker { } }
namespace RoughnessEvaluation.ViewModels.MainView { internal static partial class NamespaceMarker { } }
namespace RoughnessEvaluation.Readers { internal static partial class NamespaceMarker { } }
