using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;

namespace ExecutionTimeCalibrationTool.Models.Strategies
{
    public partial class ScanStrategy : IPCDCommandConvertable
    {
    }
}
