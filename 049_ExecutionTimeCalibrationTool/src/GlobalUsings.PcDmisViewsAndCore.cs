// Names this tool's files use from other libraries without importing their namespaces: the settings saved in Settings.xml
// are PcDmisViews.Views', the view model base is Core's (imported here as ExecutionTimeCalibrationTool.Core).
global using ExecutionTimeSettings = PcDmisViews.Views.ExecutionTimeSettings;
global using CalibrationWindowSettings = PcDmisViews.Views.CalibrationWindowSettings;
global using ViewModelBase = global::Core.ViewModelBase;
