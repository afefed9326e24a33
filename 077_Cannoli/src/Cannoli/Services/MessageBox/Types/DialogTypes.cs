namespace Cannoli.Services.MessageBox.Types
{
    /// <summary>
    /// The answer of a message box; the standard answers keep the values of the system ones.
    /// </summary>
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

    public enum DialogIcons
    {
        None,
        Information,
        Question,
        Exclamation,
        Stop,
        Warning,
        Error = Stop
    }

    public enum DialogButtons
    {
        Close,
        OK,
        OKCancel,
        YesNo,
        YesNoCancel
    }
}
