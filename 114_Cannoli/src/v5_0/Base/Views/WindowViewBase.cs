using System;
using System.ComponentModel;
using System.Windows;
using CommonServiceLocator;
using Cannoli.v5_0.Interfaces.Views;

namespace Cannoli.v5_0.Base.Views {
    /// <summary>
    /// Window counterpart of ViewBase. It has State but no OnStateChanged, IsManualLoad,
    /// PreventUnload or SharedInstanceViewModelName.
    /// </summary>
    public abstract class WindowViewBase : System.Windows.Window, INotifyPropertyChanged, IView {
        // Lazy loading options
        // DisableAutoLoad
        // State Property Event
        // Lazy settings can be changed / disabled in core settings

        #region IView
        // This is used in ViewHelper Create within System
        public virtual Type GetIViewModelType() => GetViewModelType();

        /// <summary>
        /// The view model type of this window, for windows that name it here rather than in GetIViewModelType.
        /// </summary>
        public virtual Type GetViewModelType() => null;
        #endregion IView

        #region Lazy
        private ICoreSettings Settings { get; set; }

        /// <summary>
        /// Identifies the <see cref="State"/> Dependency Property
        /// </summary>
        public readonly static DependencyProperty StateProperty = DependencyProperty.Register("State", typeof(Interfaces.Enums.States), typeof(WindowViewBase), new PropertyMetadata(Interfaces.Enums.States.Unloaded));

        /// <summary>
        /// If you are on CoreSettings are IsLazyViewModelLoading is set to true, 
        /// then this property can be used to lazy load view models under the hood when you set it to loaded.
        /// This example is in a wpf tab control that is loaded whn the tab is selected.
        /// <usercontrol State="{Binding IsSelected, Mode=TwoWay, RelativeSource={RelativeSource AncestorType={x:Type TabItem}}, Converter={StaticResource CannolEnumBoolConverter}, ConverterParameter={x:Static Cannoli:States.Loaded}, StringFormat={}{0}}"></usercontrol>
        /// </summary>
        [System.ComponentModel.Category("Cannoli LazyViewModelLoading")]
        [Description("Set the core settings IsLazyViewModelLoading = true then set this flag to loaded or unloaded to trigger the correct events in the view models")]
        public Interfaces.Enums.States State {
            get { return (Interfaces.Enums.States)GetValue(StateProperty); }
            set { SetValue(StateProperty, value); }
        }
        #endregion Lazy

        /// <summary>
        /// Windows are special and have issues with design mode sometimes.
        /// Some this helps to load the view model since it has not been wired to the IOC container yet
        /// You can load it right aways with the parameter.
        /// </summary>
        /// <param name="i_ForceViewModelCreation"></param>
        protected WindowViewBase (bool i_ForceViewModelCreation = false) {
            // Unlike ViewBase, setup runs when either design mode is on or a service locator is
            // set. With neither, the window is left without a view model.
            if (Base.Utilities.Designer.IsInDesignModeStatic || ServiceLocator.IsLocationProviderSet) {
                // A local null blocks DataContext inheritance from any owner.
                DataContext = null;

                // Forcing creation loads the view model straight away and skips the lazy loading
                // decision.
                if (i_ForceViewModelCreation)
                    Helpers.ViewHelper.LoadViewModel(this);
                else
                    Helpers.ViewHelper.ResolveLazyLoading(Settings, this);
            }
        }

        #region PropertyChanged
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Note: if you create your own PropertyChanged do not call the base OnPropertyChanged or the default event will fire.
        /// </summary>
        /// <param name="i_E"></param>
        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs i_E) {
            // No State or DataContext events are raised here, only the shared helper and then the
            // base handling.
            Helpers.ViewHelper.ResolvePropertyChanged(i_E, this);

            base.OnPropertyChanged(i_E);
        }
        #endregion
    }
}
