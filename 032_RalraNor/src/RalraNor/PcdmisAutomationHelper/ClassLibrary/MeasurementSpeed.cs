/*
 * Abstract base for the speed parameters with no state of its own. Every constructor discards its
 * argument and chains to ParameterChange().
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    using System.Xml.Serialization;
    using PCDLRN;

    public abstract class MeasurementSpeed : ParameterChange
    {
        #region Construction

        public MeasurementSpeed() : base()
        {
        }

        public MeasurementSpeed(Command cmd)
        {
        }

        public MeasurementSpeed(MeasurementSpeed input)
        {
        }

        #endregion
    }
}
