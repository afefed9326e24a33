/*
 * Hosts the size modifiers panel. It creates its own view model as DataContext and, on Loaded,
 * copies IsUpper into it, sets the symbol visibilities and calls OnLoaded; on Unloaded it calls
 * OnUnLoaded.
 */
using SizeCommandViewControl.ViewModels;
using System.Windows;
using System.Windows.Controls;

namespace SizeCommandViewControl.Views
{
    /// <summary>
    /// Interaction logic for SizeModifiersView.xaml
    /// </summary>
    public partial class SizeModifiersView : UserControl
    {
        /// <summary>
        /// Read only in the Loaded handler, so a change made after loading does not reach the view
        /// model. Defaults to false.
        /// </summary>
        public static DependencyProperty IsUpperProperty = DependencyProperty.Register("IsUpper",
            typeof(bool), typeof(SizeModifiersView),
            new FrameworkPropertyMetadata(false) { AffectsRender = true });

        public bool IsUpper
        {
            get
            {
                return (bool)GetValue(IsUpperProperty);
            }
            set { SetValue(IsUpperProperty, value); }
        }

        private readonly SizeModifiersViewModel _SizeModifiersViewModel;

        public SizeModifiersView()
        {
            _SizeModifiersViewModel = new SizeModifiersViewModel();
            // Set before InitializeComponent, so the bindings the XAML creates already see this
            // view model.
            DataContext = _SizeModifiersViewModel;
             InitializeComponent();
            Loaded += SizeModifiersView_Loaded;
            Unloaded += SizeModifiersView_Unloaded;

        }

        private void SizeModifiersView_Unloaded(object sender, RoutedEventArgs e)
        {
            _SizeModifiersViewModel.OnUnLoaded();
        }

        private void SizeModifiersView_Loaded(object sender, RoutedEventArgs e)
        {
            _SizeModifiersViewModel.IsUpper = IsUpper;
            // True collapses the between symbol, the length symbol and the general modifiers;
            // false shows all three. The chained assignment gives each the same value.
            var visibility = _SizeModifiersViewModel.BetweenSymbolVisibility = _SizeModifiersViewModel.LengthSymbolVisibility = IsUpper ?Visibility.Collapsed : Visibility.Visible;
            _SizeModifiersViewModel.GeneralModifiersVisibility = visibility;
            _SizeModifiersViewModel.OnLoaded();
        }
    }
}
