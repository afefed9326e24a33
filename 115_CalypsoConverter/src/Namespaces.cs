// Namespaces of this part that its files import while nothing of them is used in the files shipped.
namespace CalypsoConverter.Models.Event { }
namespace CalypsoConverter.Models.InspectionPlan { }
namespace CalypsoConverter.Services.Extensions { }
namespace CalypsoConverter.Utilities.Toast { }
namespace CalypsoConverter.Validators { }
