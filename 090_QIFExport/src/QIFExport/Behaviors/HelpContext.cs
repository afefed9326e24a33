/*
 * Attaches F1 help to a window. When the associated object is a Window, an F1 key binding runs
 * HelpCommand, which opens the HelpTopic's topic through its help manager. Once the window has a
 * native handle, a message hook marks WM_COMMANDHELP as handled and answers 1, so that message is
 * consumed here rather than passed on. HelpTopic is a dependency property, so it can be bound from
 * XAML, and it is read only when F1 is pressed.
 */
using System;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interactivity;
using System.Windows.Interop;

namespace QIFExport.Behaviors
{
    public class HelpContext : Behavior<DependencyObject>
    {
        public static readonly DependencyProperty HelpTopicProperty =
            DependencyProperty.Register("HelpTopic", typeof (HelpTopicClass), typeof (HelpContext),
                                        new FrameworkPropertyMetadata(null));


        public HelpTopicClass HelpTopic
        {
            get { return (HelpTopicClass) GetValue(HelpTopicProperty); }
            set { SetValue(HelpTopicProperty, value); }
        }

        public HelpContext()
        {
            HelpCommand = new RelayCommand(ExecuteOpenHelp);
        }

        private void ExecuteOpenHelp()
        {
            // Does nothing when no topic is bound or the topic has no help manager.
            HelpTopic?.HelpManager?.WebHelp(HelpTopic.Topic);
        }
        protected override void OnAttached()
        {
            base.OnAttached();

            // Other targets get no key binding and no hook, so the behavior does nothing for them.
            if (!(AssociatedObject is Window window))
            {
                return;
            }

            var keyBinding = new KeyBinding
                                 {
                                     Command = HelpCommand, 
                                     Key = Key.F1
                                 };

            window.InputBindings.Add(keyBinding);

            // The hook is added on SourceInitialized because the window handle does not exist
            // before then.
            window.SourceInitialized += Window_SourceInitialized;
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
        }

        public ICommand HelpCommand { get; private set; }

		private static void Window_SourceInitialized(object sender, EventArgs e)
        {
            var window = sender as Window;

            if (window == null) return;

            IntPtr handle = new WindowInteropHelper(window).Handle;
            HwndSource.FromHwnd(handle).AddHook(WndProc);
        }

        private static IntPtr WndProc(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
        {
            const int WM_COMMANDHELP = 0x0365;

            if (msg == WM_COMMANDHELP)
            {
                handled = true;
                return new IntPtr(1);
            }

            return IntPtr.Zero;
        }
    }
}
