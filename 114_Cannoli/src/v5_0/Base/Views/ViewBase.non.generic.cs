using System;
using System.ComponentModel;
using System.Windows;
using CommonServiceLocator;
using Cannoli.v5_0.Interfaces.Enums;

// Found a great MVVM pattern so I rolled it into ViewBase as a dependency property

namespace Cannoli.v5_0.Base.Views {
    /// <summary>
    /// Base for UserControl screens. Subclasses name their view model type through
    /// GetIViewModelType, and the helpers do the creation and lazy loading.
    /// </summary>
    public abstract class ViewBase : System.Windows.Controls.UserControl, INotifyPropertyChanged, Interfaces.Views.IView {
        /// <summary>
        /// Receives the new value of State, which is only ever Loaded or Unloaded as raised below.
        /// </summary>
        public delegate void CannoliStateChanged(Interfaces.Enums.States i_State);
        public delegate void WaiMvvmViewModelLoaded();

        // Lazy loading options
        // DisableAutoLoad
        // State Property Event
        // Lazy settings can be changed / disabled in core settings

        #region IView
        // This is used in ViewHelper Create within System
        public abstract Type GetIViewModelType();
        #endregion IView

        #region Lazy
        private ICoreSettings Settings { get; set; }

        // To be used on Loaded/UnLoad
        public event CannoliStateChanged OnStateChanged;
        /// <summary>
        /// Raised when DataContext takes a non-null value, not when it is cleared.
        /// </summary>
        public event WaiMvvmViewModelLoaded OnViewModelLoaded;

        /// <summary>
        /// Identifies the <see cref="State"/> Dependency Property
        /// </summary>
        public readonly static DependencyProperty StateProperty = DependencyProperty.Register("State", typeof(Interfaces.Enums.States), typeof(ViewBase), new PropertyMetadata(Interfaces.Enums.States.Unloaded));
        /// <summary>
        /// Identifies the <see cref="IsManualLoad"/> Dependency Property 
        /// </summary>
        public readonly static DependencyProperty DisableAutoLoadProperty = DependencyProperty.Register("DisableAutoLoad", typeof(bool), typeof(ViewBase), new UIPropertyMetadata(false, null));
        /// <summary>
        /// Identifies the <see cref="PreventUnload"/> Dependency Property
        /// </summary>
        public readonly static DependencyProperty PreventUnloadProperty = DependencyProperty.Register("PreventUnload", typeof(bool), typeof(ViewBase), new UIPropertyMetadata(false, null));
        /// <summary>
        /// Identifies the <see cref="SharedInstanceViewModelName"/> Dependency Property
        /// </summary>
        public readonly static DependencyProperty SharedInstanceViewModelNameProperty = DependencyProperty.Register("SharedInstanceViewModelName", typeof(string), typeof(ViewBase), new UIPropertyMetadata((PropertyChangedCallback)null));

        /// <summary>
        /// If you are on CoreSettings are IsLazyViewModelLoading is set to true, 
        /// then this property can be used to lazy load view models under the hood when you set it to loaded.
        /// This example is in a wpf tab control that is loaded whn the tab is selected.
        /// <usercontrol State="{Binding IsSelected, Mode=TwoWay, RelativeSource={RelativeSource AncestorType={x:Type TabItem}}, Converter={StaticResource CannolEnumBoolConverter}, ConverterParameter={x:Static Cannoli:States.Loaded}, StringFormat={}{0}}"></usercontrol>
        /// </summary>
        [System.ComponentModel.Category("Cannoli")]
        [Description("Set the core settings IsLazyViewModelLoading = true then set this flag to loaded or unloaded to trigger the correct events in the view models")]
        public Interfaces.Enums.States State {
            // State starts as Unloaded, the default in its metadata, until a binding or caller
            // sets it.
            get { return (Interfaces.Enums.States)GetValue(StateProperty); }
            set { SetValue(StateProperty, value); }
        }

        /// <summary>
        /// Will Automatically load a ViewModel attached to a View. Use this property if you are manually loading and avoids Nulll ref trying to find the view
        /// </summary>
        [System.ComponentModel.Category("Cannoli")]
        [Description("Disable the auto loading of the view model when its parent is loaded")]
        public bool IsManualLoad {
            // This property is registered under the name "DisableAutoLoad", not "IsManualLoad", so
            // that is the name WPF knows it by. It defaults to false.
            get { return (bool)GetValue(DisableAutoLoadProperty); }
            set { SetValue(DisableAutoLoadProperty, value); }
        }

        /// <summary>
        /// Will Automatically can prevent the ViewModel from being removed when the view unloads. 
        /// Use when the a view or window triggers the unload command to many times and avoids having to watch when the window is open or closed to manually load and unload.
        /// <remarks>
        ///     Use Cannoli.DependsUponAttribute.MapDependencies<T>(myViewModel); to count when the unload method exists so the correct amount of loads and unloads is called.
        /// </remarks>
        /// </summary>
        [System.ComponentModel.Category("Cannoli")]
        [Description("Prevent unnecessary Unload calls")]
        public bool PreventUnload {
            get { return (bool)GetValue(PreventUnloadProperty); }
            set { SetValue(PreventUnloadProperty, value); }
        }

        /// <summary>
        /// Will Automatically can prevent the ViewModel from being removed when the view unloads. 
        /// By Default multiple views can share the same view model instance and non will be removed until the last using the instance is removed
        /// Use when the a view or window triggers the unload command to many times and avoids having to watch when the window is open or closed to manually load and unload.
        /// <remarks>
        ///     Use Cannoli.DependsUponAttribute.MapDependencies<T>(myViewModel); to count when the unload method exists so the correct amount of loads and unloads is called.
        /// </remarks>
        /// </summary>
        [System.ComponentModel.Category("Cannoli")]
        [Description("Name the ViewModel Instance so that VM's can be shared or exclusive")]
        public string SharedInstanceViewModelName {
            // Defaults to null, since the metadata gives no default value.
            get { return (string)GetValue(SharedInstanceViewModelNameProperty); }
            set { SetValue(SharedInstanceViewModelNameProperty, value); }
        }
        #endregion Lazy

        #region PropertyChanged
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Note: if you create your own PropertyChanged do not call the base OnPropertyChanged or the default event will fire.
        /// </summary>
        /// <param name="i_E"></param>
        protected override void OnPropertyChanged(DependencyPropertyChangedEventArgs i_E) {
            // Runs for every dependency property change, before the State and DataContext events
            // below, so their handlers see its effects.
            Helpers.ViewHelper.ResolvePropertyChanged(i_E, this);

            // Matches on the registered name, since DependencyProperty.ToString returns it.
            // Renaming "State" in the registration silently stops these events.
            if (i_E.Property.ToString() == "State" && OnStateChanged != null) {
                // Only Loaded and Unloaded are forwarded. Any other States value raises nothing.
                if ((States)i_E.NewValue == States.Loaded)
                    OnStateChanged(States.Loaded);

                if ((States)i_E.NewValue == States.Unloaded)
                    OnStateChanged(States.Unloaded);
            }
            else if (i_E.Property.ToString() == "DataContext" && OnViewModelLoaded != null && i_E.NewValue != null) {
                OnViewModelLoaded();
            }

            // Keep the base call, because WPF does its own change handling there.
            base.OnPropertyChanged(i_E);
        }
        #endregion
 
        protected ViewBase () {
            // In the designer the constructor carries on even without a service locator. At run
            // time without one it stops here and the view gets no view model.
            if (!ServiceLocator.IsLocationProviderSet && !Base.Utilities.Designer.IsInDesignModeStatic) {
                return;
            }

            // A local null stops the view from inheriting its parent's DataContext, so it does not
            // bind to the parent's view model until one is assigned.
            DataContext = null;

            // Settings is passed as it stands in the private property. Whether the view model
            // loads now or later is decided in the helper.
            Helpers.ViewHelper.ResolveLazyLoading(Settings, this);
        }
    }
}
