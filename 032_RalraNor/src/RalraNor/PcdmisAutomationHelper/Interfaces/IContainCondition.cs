/*
 * Declares one contract member: a settable string Expression property.
 */
namespace RalraNor.PcdmisAutomationHelper.Interfaces
{
    public interface IContainCondition
    {
        string Expression { get; set; }
    }
}
