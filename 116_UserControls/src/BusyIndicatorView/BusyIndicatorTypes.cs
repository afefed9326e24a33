namespace UserControls.BusyIndicatorView
{
    /// <summary>
    /// Way of notifying the user
    /// </summary>
    public enum NotificationMode
    {
        /// <summary>
        /// MessageBox and None are the other choices for how the user is told.
        /// </summary>
        InternalToast,
        MessageBox,
        None
    }

    /// <summary>
    /// Rectangle given by position and size
    /// </summary>
    public struct RECT
    {
        /// <summary>
        /// Size-based rectangle, unlike Win32 RECT, which stores Right and Bottom.
        /// </summary>
        public double Left;
        public double Top;
        public double Width;
        public double Height;
    }
}
