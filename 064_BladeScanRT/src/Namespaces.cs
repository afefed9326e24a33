// Namespaces that files of this part import and that hold nothing they use.
namespace BladeScanRT.Factories { }
namespace BladeScanRT.Views.ToleranceCalculatorView { }
namespace BladeScanRT.DataModels { }
