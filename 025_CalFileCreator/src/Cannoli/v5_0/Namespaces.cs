// Namespaces of the framework (114_Cannoli) that this program's files import while nothing of them is used.
namespace Cannoli.v5_0.Base.Commands { }
namespace Cannoli.v5_0.Interfaces.Messaging.Interfaces { }
