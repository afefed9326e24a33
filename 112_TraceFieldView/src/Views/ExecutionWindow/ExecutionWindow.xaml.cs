/*
 * Code-behind for the execution window. It takes its view model as DataContext and vetoes any
 * close request unless a command has set WindowShouldBeClosed.
 */
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Dynamic;
using System.Reflection.Emit;
using System.Security.Cryptography;
using System.Windows;
using System.Windows.Controls;

namespace TraceFieldView.Views.ExecutionWindow
{
    /// <summary>
    /// Interaction logic for ExecutionWindow.xaml
    /// </summary>
    public partial class ExecutionWindow : Window
    {
        public ExecutionWindow(ExecutionViewModel i_DataContext)
        {
            this.DataContext = i_DataContext;
            InitializeComponent();
        }
        protected override void OnClosing(CancelEventArgs e)
        {
            // Any close request, including the title-bar button, is cancelled unless the flag is
            // set. A close that is allowed resets the flag, so the next close needs a command
            // again.
            if (!((ExecutionViewModel)DataContext).WindowShouldBeClosed)
            {
                e.Cancel = true;
            }
            else
            {
                ((ExecutionViewModel)DataContext).WindowShouldBeClosed = false;
            }
            base.OnClosing(e);
        }
    }
}
