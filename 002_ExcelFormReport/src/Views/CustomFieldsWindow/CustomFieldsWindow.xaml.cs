/*
 * Sets the given model as data context before loading the markup, then gives the model a reference
 * back to this dialog window.
 */
using ExcelFormReport.Views.MainView;
using System.Windows;

namespace ExcelFormReport.Views.CustomFieldsWindow
{
    /// <summary>
    /// Interaction logic for CustomFieldsWindow.xaml
    /// </summary>
    public partial class CustomFieldsWindow : Window
    {
        public CustomFieldsWindow(CustomFieldsWindowModel i_DataContext)
        {
            DataContext = i_DataContext;
            InitializeComponent();
            // The model later reads this window's Owner to reach the main view model.
            i_DataContext.CustomFieldsWindow = this;
        }
    }
}
