/*
 * Code-behind for the editor view that switches which modifier panel is visible, upper or lower,
 * in response to mediator messages. The preview view sends LowerLimitActivated or
 * UpperLimitActivated when one of its limit text boxes gains focus. This view subscribes to those
 * messages on Loaded and unsubscribes on Unloaded.
 */
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using System.Windows;
using System.Windows.Controls;
using SizeCommandViewControl.MvvmBase;

namespace SizeCommandViewControl.Views
{
    /// <summary>
    /// Interaction logic for SizeCommandEditorView.xaml
    /// </summary>
    public partial class SizeCommandEditorView : UserControl
    {
        public SizeCommandEditorView()
        {
            Loaded   += SizeCommandEditorView_Loaded;
            Unloaded += SizeCommandEditorView_Unloaded;
            InitializeComponent();
        }

        private void SizeCommandEditorView_Unloaded(object sender, RoutedEventArgs e)
        {
            // Unregisters this instance from the mediator, undoing the registrations made in
            // Loaded.
            DynamicViewModelBase.Mediator.UnRegisterInstance(this);
        }

        private void SizeCommandEditorView_Loaded(object sender, RoutedEventArgs e)
        {
            DynamicViewModelBase.Mediator.Register(Messages.LowerLimitActivated, ActiveLowerLimitControl, Cannoli.v5_0.Interfaces.Options.Default);
            DynamicViewModelBase.Mediator.Register(Messages.UpperLimitActivated, ActiveUpperLimitControl, Cannoli.v5_0.Interfaces.Options.Default);
        }

        private void ActiveLowerLimitControl(object i_Obj)
        {
            // After either handler, exactly one of the two panels is visible. The message payload
            // is ignored.
            UpperModifiers.Visibility = Visibility.Collapsed;
            LowerModifiers.Visibility = Visibility.Visible;
        }

        private void ActiveUpperLimitControl(object i_Obj)
        {
            LowerModifiers.Visibility = Visibility.Collapsed;
            UpperModifiers.Visibility = Visibility.Visible;
        }
    }
}
