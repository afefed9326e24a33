using System;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interactivity;
using System.Windows.Interop;
using CytaVik.Toolkit.Help;

namespace SurfaceScan.Behaviors
{
    /// <summary>
    /// Holds what F1 needs: a topic number and the help manager that opens it.
    /// </summary>
    public class HelpTopicClass
    {
        public uint Topic { get; set; }
        public IHelpManager HelpManager { get; set; }
    }
    /// <summary>
    /// Gives a window F1 help. It has an effect only when attached to a Window.
    /// </summary>
    public class HelpContext : Behavior<DependencyObject>
    {
        private const int WM_COMMANDHELP = 0x0365;

        public HelpTopicClass HelpTopic
        {
            get => (HelpTopicClass)GetValue(HelpTopicProperty);
            set => SetValue(HelpTopicProperty, value);
        }

        public HelpContext()
        {
            HelpCommand = new RelayCommand(ExecuteOpenHelp);
        }

        #region HelpCommand
        /// <summary>
        /// HelpTopic must be set before F1 is pressed. A null HelpManager makes F1 do nothing.
        /// </summary>
        private void ExecuteOpenHelp()
        {
            HelpTopic.HelpManager?.WebHelp(HelpTopic.Topic);
        }

        #endregion HelpCommand

        #region Dependency Property: HelpTopicProperty
        public static readonly DependencyProperty HelpTopicProperty = 
            DependencyProperty.Register(
                name: "HelpTopic" /* name */, 
                propertyType: typeof(HelpTopicClass) /* propertyType */, 
                ownerType: typeof(HelpContext) /* ownerType */,
                typeMetadata: new FrameworkPropertyMetadata((PropertyChangedCallback)null) /* typeMetadata */);
        #endregion Dependency Property: HelpTopicProperty

        #region Attach B Event
        protected override void OnAttached()
        {
            base.OnAttached();
            if (!(AssociatedObject is Window win))
                return;
            //bind key F1 to our command while the window is active
            KeyBinding helpKeyBinding = new KeyBinding
            {
                Command = HelpCommand,
                Key = Key.F1
            };
            // The binding belongs to this window, so F1 works only while it has keyboard focus.
            win.InputBindings.Add(helpKeyBinding);

            // The hook needs a native handle, which exists only after SourceInitialized.
            win.SourceInitialized += Window_SourceInitialized;
        }
        protected override void OnDetaching()
        {
            base.OnDetaching();
        }

        public ICommand HelpCommand { get; private set; }

        /// <summary>
        /// Message handler to hook the window proc so we can intercept
        /// the message before the help system does
        /// </summary>
        static void Window_SourceInitialized(object sender, EventArgs e)
        {
            //Hook the WndProc() callback
            if (!(sender is Window win))
                return;

            var src = HwndSource.FromHwnd(new WindowInteropHelper(win).Handle);
            src.AddHook(WndProc);
        }

        /// <summary>
        /// handle the window messages and set the handled flag to prevent the 
        /// framework logic from handling it again
        /// </summary>
        static IntPtr WndProc(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
        {
            // Marking WM_COMMANDHELP handled and returning 1 keeps the framework from processing
            // it again. All other messages pass through.
            if (msg == WM_COMMANDHELP)
            {
                handled = true;
                return new IntPtr(1);
            }

            return IntPtr.Zero;
        }
        #endregion Attach B Event

    }
}
