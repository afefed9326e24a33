using CalypsoConverter.Models;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace CalypsoConverter.Services
{
    public partial class PcDmisCommands
    {
        /// <summary>
        /// The target enum value that stands for the source strategy: "WorkPlane" gives the circle's work plane
        /// (WorkPlaneTypeEnum), "ConsBest" its best-fit math (BesifitMathTypeEnum: the minimum and maximum strategies
        /// fit the minimum circumscribed and maximum inscribed circle, every other one least squares).
        /// </summary>
        private static int GetPcDmisEnumEntityFromOrigStrategy(string entity, StrategyType strategy)
        {
            if (entity == "WorkPlane")
            {
                return (int)WorkPlaneTypeEnum.WORKPLANE;
            }

            switch (strategy)
            {
                case StrategyType.Minimum:
                    return (int)BesifitMathTypeEnum.MIN_CIRCSC;
                case StrategyType.Maximum:
                    return (int)BesifitMathTypeEnum.MAX_INSC;
                default:
                    return (int)BesifitMathTypeEnum.LEAST_SQR;
            }
        }
    }
}
