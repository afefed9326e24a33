// Namespaces of this tool that its files import while what they use from them is 032's (see From032.cs) or nothing.
namespace ExecutionTimeCalibrationTool.Models.Interfaces { }
namespace ExecutionTimeCalibrationTool.Constants { }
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
