/*
 * Abstract base for the parameter-change elements; it adds no state of its own, only three empty
 * constructors over Element.
 */
namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    using PCDLRN;
    using System.Xml.Serialization;

    public abstract class ParameterChange : Element
    {
        #region Construction

        public ParameterChange() : base()
        {
        }

        public ParameterChange(Command cmd)
        {
        }

        public ParameterChange(ParameterChange input)
        {
        }

        #endregion
    }
}
