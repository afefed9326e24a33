// Namespaces of this library that its files import while nothing of them is used in the files shipped
// (PcdmisAutomationHelper.ConfigurationLogic, HelperModel, Interfaces, Wrappers and
// RalraNor.PcdmisAutomationHelper.Strategies.General); the forks in 049 and 086 hold nothing of them either.
namespace PcdmisAutomationHelper.ConfigurationLogic { }
namespace PcdmisAutomationHelper.HelperModel { }
namespace PcdmisAutomationHelper.Interfaces { }
namespace PcdmisAutomationHelper.Wrappers { }
namespace RalraNor.PcdmisAutomationHelper.Strategies.General { }
