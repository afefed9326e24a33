using System.Windows;

namespace ExcelFormReport.Views.RowColumnWiseSelectWindow
{
    /// <summary>
    /// Interaction logic for RowColumnWiseSelectWindow.xaml
    /// </summary>
    public partial class RowColumnWiseSelectWindow : Window
    {
        /// <summary>
        /// Gets or sets CellRangeDirection
        /// </summary>
        public CellRangeDirectionEnum CellRangeDirection;

        /// <summary>
        /// Creates a new object of type <see cref="RowColumnWiseSelectWindow"/>
        /// </summary>
        public RowColumnWiseSelectWindow()
        {
            InitializeComponent();
        }
        
        // Rowwise button is clicked
        private void ButtonRowwise_Click(object sender, RoutedEventArgs e)
        {
            // The choice is stored before Close so the caller can read CellRangeDirection once the
            // window is closed.
            this.CellRangeDirection = CellRangeDirectionEnum.Rowwise;
            this.Close();
        }

        // Columnwise button is clicked
        private void ButtonColumnwise_Click(object sender, RoutedEventArgs e)
        {
            // As with Rowwise, the field holds the choice after Close.
            this.CellRangeDirection = CellRangeDirectionEnum.Columnwise;
            this.Close();
        }
    }
}
