// Namespaces of this tool that its files import while what they use from them is RalraNor's (see GlobalUsings.RalraNor.cs) or nothing.
namespace ExecutionTimeCalibrationTool.Models.Interfaces { }
namespace ExecutionTimeCalibrationTool.Constants { }
// The view model base the main view model imports from Core is Core.ViewModelBase.
namespace ExecutionTimeCalibrationTool.Core { }
namespace ExecutionTimeCalibrationTool.Utilities { }
namespace ExecutionTimeCalibrationTool.Helpers { }
namespace ExecutionTimeCalibrationTool.Misc { }
namespace ExecutionTimeCalibrationTool.ViewModels { }
namespace ExecutionTimeCalibrationTool.ViewModels.Managers { }
namespace ExecutionTimeCalibrationTool.ViewModels.Reads { }
namespace ExecutionTimeCalibrationTool.Models.Strategies { }
// The host automation's PCDLRN.OpFields: imported by PcdmisAutomationService, nothing of it used.
namespace PCDLRN.OpFields { }
// Outside libraries (missing everywhere) that CalibrateRoutineTemplateBuilder imports while using nothing of them.
namespace QualityWorkbench.SupportingLibrary.Utility { }
namespace QualityWorkbench.Cannoli.UnityBootstrap.ExceptionHandler { }
namespace QualityWorkbench.Cannoli.Logger { }
// Cannoli's extensions namespace, imported by the main view while nothing of it is used (114 has none).
namespace Cannoli.v5_0.Base.Extensions { }
