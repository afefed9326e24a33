// Names this tool's files use from other parts without importing their namespaces: the settings saved in Settings.xml
// are 097's (PcDmisViews.Views), the view model base is 074's (Core, imported here as ExecutionTimeCalibrationTool.Core).
global using ExecutionTimeSettings = PcDmisViews.Views.ExecutionTimeSettings;
global using CalibrationWindowSettings = PcDmisViews.Views.CalibrationWindowSettings;
global using ViewModelBase = global::Core.ViewModelBase;
