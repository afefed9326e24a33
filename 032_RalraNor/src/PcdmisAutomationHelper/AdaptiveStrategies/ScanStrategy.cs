/*
 * Default conversion whose read and write do nothing and return true; subclasses override both to
 * exchange their own settings.
 */
namespace PcdmisAutomationHelper.AdaptiveStrategies
{
    public class ScanStrategy : RalraNor.PcdmisAutomationHelper.Interfaces.IPCDCommandConvertable
    {
        public virtual bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            return true;
        }

        public virtual bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            return true;
        }
    }
}
