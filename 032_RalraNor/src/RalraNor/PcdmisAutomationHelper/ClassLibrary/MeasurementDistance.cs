/*
 * Abstract base for the distance parameters that adds no state. Each constructor ignores its
 * argument and ends in ParameterChange's parameterless constructor.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    using PCDLRN;
    using System.Xml.Serialization;
    using TTPStrategies;

    public abstract class MeasurementDistance : ParameterChange
    {
        #region Construction

        public MeasurementDistance() : base()
        {
        }

        public MeasurementDistance(Command cmd)
        {
        }

        public MeasurementDistance(MeasurementDistance input)
        {
        }

        #endregion
    }
}
