/*
 * Opens a help topic when F1 is pressed in the window and marks the native context-help command
 * message as handled. On attach to a Window, it binds F1 to HelpCommand, which passes
 * HelpTopic.Topic to HelpTopic.HelpManager.WebHelp. Once the window's native handle exists, it
 * hooks the window procedure so that WM_COMMANDHELP is consumed. A target that is not a Window
 * gets neither step.
 */
using System;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interactivity;
using System.Windows.Interop;
using CytaVik.CustomCommands;

namespace MoveSet.Behaviors
{
    public class HelpContext : Behavior<DependencyObject>
    {
        public static readonly DependencyProperty HelpTopicProperty =
            DependencyProperty.Register("HelpTopic", typeof(HelpTopicClass), typeof(HelpContext), new FrameworkPropertyMetadata(null));

        public ICommand HelpCommand { get; private set; }

        public HelpTopicClass HelpTopic
        {
            get => (HelpTopicClass)GetValue(HelpTopicProperty);
            set => SetValue(HelpTopicProperty, value);
        }

        public HelpContext()
        {
            HelpCommand = new RelayCommand(ExecuteOpenHelp);
        }

        private void ExecuteOpenHelp()
        {
            // HelpTopic must be set before F1 is pressed; only a null HelpManager turns the call
            // into a no-op.
            HelpTopic.HelpManager?.WebHelp(HelpTopic.Topic);
        }

        protected override void OnAttached()
        {
            base.OnAttached();

            if (AssociatedObject is not Window w)
                return;

            var inputBinding = new KeyBinding
            {
                Command = HelpCommand,
                Key = Key.F1
            };

            w.InputBindings.Add(inputBinding);

            // The hook needs the native handle, which exists only from SourceInitialized onward.
            w.SourceInitialized += Window_SourceInitialized;
        }

        protected override void OnDetaching()
        {
            base.OnDetaching();
        }

        private static void Window_SourceInitialized(object sender, EventArgs e)
        {
            if (sender is not Window w)
                return;

            var source = HwndSource.FromHwnd(new WindowInteropHelper(w).Handle);
            source?.AddHook(WndProc);
        }

        private static IntPtr WndProc(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
        {
            const int WM_COMMANDHELP = 0x0365;

            if (msg == WM_COMMANDHELP)
            {
                // Setting handled keeps later hooks and WPF from processing the message any
                // further.
                handled = true;
                return new IntPtr(1); // Inform Windows this message is processed.
            }

            return IntPtr.Zero;
        }
    }
}
