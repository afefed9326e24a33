/*
 * Dialog outcomes; Custom and Close are fixed at 100 and 101, while the standard results take 0
 * through 7.
 */
namespace UserControls.Services
{
    public enum DialogResults
    {
        None,
        OK,
        Cancel,
        Abort,
        Retry,
        Ignore,
        Yes,
        No,
        Custom = 100,
        Close = 101
    }
}
