using System;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interactivity;
using System.Windows.Interop;
using CytaVik.Toolkit.Help;// for context sensitve help stuff

namespace RoughnessEvaluation.Behaviors
{
    /// <summary>
    /// Pairs a help topic id with the manager that opens it.
    /// </summary>
    public class HelpTopicClass
    {
        public uint Topic { get; set; }

        public IHelpManager HelpManager { get; set; }
    }

    /// <summary>
    /// Binds F1 to web help and swallows the title-bar help message on the window it is attached
    /// to.
    /// </summary>
    public class HelpContext : Behavior<DependencyObject>
    {
        private const int HelpMessage = 869;

        /// <summary>
        /// The help topic property
        /// </summary>
        public static readonly DependencyProperty HelpTopicProperty =
            DependencyProperty.Register("HelpTopic", typeof(HelpTopicClass), typeof(HelpContext), new FrameworkPropertyMetadata(null));

        /// <summary>
        /// Gets or sets the help topic.
        /// </summary>
        /// <value>
        /// The help topic.
        /// </value>
        public HelpTopicClass HelpTopic
        {
            get { return (HelpTopicClass)GetValue(HelpTopicProperty); }
            set { SetValue(HelpTopicProperty, value); }
        }

        /// <summary>
        /// Gets help command.
        /// </summary>
        public ICommand HelpCommand { get; private set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="HelpContext"/> class.
        /// </summary>
        public HelpContext()
        {
            this.HelpCommand = new RelayCommand(this.ExecuteOpenHelp);
        }

        /// <summary>
        /// Executes the open help.
        /// </summary>
        private void ExecuteOpenHelp()
        {
            // HelpTopic must be set before F1 is pressed. Only its HelpManager may be null, in
            // which case nothing opens.
            HelpTopic.HelpManager?.WebHelp(HelpTopic.Topic);
        }

        /// <summary>
        /// Called after the behavior is attached to an AssociatedObject.
        /// </summary>
        /// <remarks>
        /// Override this to hook up functionality to the AssociatedObject.
        /// </remarks>
        protected override void OnAttached()
        {
            base.OnAttached();
            // On anything other than a Window, neither the F1 binding nor the message hook is
            // installed.
            Window window = this.AssociatedObject as Window;
            if (window == null)
            {
                return;
            }
            var binding = new KeyBinding
            {
                Command = this.HelpCommand,
                Key = Key.F1
            };
            window.InputBindings.Add(binding);
            // The hook waits for SourceInitialized because the window has no handle before then.
            window.SourceInitialized += Window_SourceInitialized;
        }

        /// <summary>
        /// Called when the behavior is detaching from its AssociatedObject, but before it has actually occurred.
        /// </summary>
        /// <remarks>
        /// Override this to unhook functionality from the AssociatedObject.
        /// </remarks>
        protected override void OnDetaching()
        {
            base.OnDetaching();
        }

        /// <summary>
        /// Called when [window source initialized].
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="EventArgs"/> instance containing the event data.</param>
        private static void Window_SourceInitialized(object sender, EventArgs e)
        {
            Window window = sender as Window;
            if (window == null)
            {
                return;
            }
            HwndSource source = HwndSource.FromHwnd(new System.Windows.Interop.WindowInteropHelper(window).Handle);
            source.AddHook(WndProc);
        }

        /// <summary>
        /// window procedure function for WPF window. Used to process HELP button on title bar
        /// </summary>
        /// <param name="hwnd">The hwnd.</param>
        /// <param name="msg">The MSG.</param>
        /// <param name="wParam">The w parameter.</param>
        /// <param name="lParam">The l parameter.</param>
        /// <param name="handled">if set to <c>true</c> [handled].</param>
        /// <returns></returns>
        private static IntPtr WndProc(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
        {
            switch (msg)
            {
                // HelpMessage is marked handled and answered with 1 so default processing does not
                // run. Every other message passes through unhandled.
                case HelpMessage:
                    handled = true;
                    return new IntPtr(1);
            }

            return IntPtr.Zero;
        }
    }
}
