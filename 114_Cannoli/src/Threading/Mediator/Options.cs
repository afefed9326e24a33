/*
 * Two mediator options, Default and RecieveMissedNotifies, numbered 0 and 1.
 */
namespace Cannoli.Threading.Mediator
{
    public enum Options
    {
        Default,
        RecieveMissedNotifies
    }
}
