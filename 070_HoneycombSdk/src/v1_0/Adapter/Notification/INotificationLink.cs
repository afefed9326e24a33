/*
 * Link contract pairing a settable keyword and path with an ICommand to run.
 */
using System.Windows.Input;

namespace Honeycomb.Sdk.v1_0.Adapter.Notification
{
    public interface INotificationLink
    {
        #region Properties

        string Keyword { get; set; }

        string Path { get; set; }

        ICommand Command { get; set; }

        #endregion
    }
}
