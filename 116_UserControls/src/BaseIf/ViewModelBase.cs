using Cannoli.v5_0;
using Cannoli.v5_0.Interfaces.ViewModels;
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace UserControls.BaseIf
{
    /// <summary>
    /// ViewModel Base; Support PropertyChange Event
    /// </summary>
    public abstract class ViewModelBase : IViewModelBase
    {
        #region IViewModel
        /// <summary>
        /// PropertyChange Notification
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;
        #endregion

        #region IViewModelBase
        /// <summary>
        /// Get class memeber with naming protection
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_ParamName"></param>
        /// <returns></returns>
        public virtual T Get<T>([CallerMemberName] string i_ParamName = null)
            => i_ParamName != null && Values_.TryGetValue(i_ParamName, out var value) && value is T typed ? typed : default(T);
        /// <summary>
        /// Set class memeber with naming protection
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_Value"></param>
        /// <param name="i_PropName"></param>
        /// <returns></returns>
        public virtual bool Set<T>(T i_Value, [CallerMemberName] string i_PropName = null)
        {
            if (Values_.TryGetValue(i_PropName, out var current) && Equals(current, i_Value))
                return false;
            Values_[i_PropName] = i_Value;
            NotifyPropertyChanged(i_PropName);
            return true;
        }

        private readonly System.Collections.Generic.Dictionary<string, object> Values_ = new System.Collections.Generic.Dictionary<string, object>();
        #endregion

        /// <summary>
        /// ViewModel RelayCommand for Initial data, Use in XAML
        /// </summary>
        internal ViewModelRelayCommand RelayCommand_Load { get; private set; }

        /// <summary>
        /// ViewModel RelayCommand for Destruction, Use in XAML
        /// </summary>
        internal ViewModelRelayCommand RelayCommand_UnLoad { get; private set; }

        /// <summary>
        /// Constructor
        /// </summary>
        protected ViewModelBase()
        {
            // Both commands route to the overridable Load and UnLoad, so derived constructors run
            // after these exist and XAML can bind them immediately.
            RelayCommand_Load = new ViewModelRelayCommand(o => Load(o));
            RelayCommand_UnLoad = new ViewModelRelayCommand(o => UnLoad(o));
        }

        /// <summary>
        /// Call to initial data
        /// </summary>
        /// <param name="obj"></param>
        protected virtual void Load(object obj) { }

        /// <summary>
        /// Call to destruct data
        /// </summary>
        /// <param name="obj"></param>
        protected virtual void UnLoad(object obj) { }

        /// <summary>
        /// Send notification with calling member
        /// </summary>
        /// <param name="propertyName"></param>
        protected void NotifyPropertyChanged([CallerMemberName] string propertyName = null)
        {
            // The event is read once via the null-conditional, so a subscriber removed
            // concurrently cannot cause a null call.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
        /// <summary>
        /// Trigger Notification with calling member
        /// </summary>
        /// <param name="propertyName"></param>
        protected void NotifyChangedThis([CallerMemberName] string propertyName = null)
        {
            // CallerMemberName supplies the caller's name; an explicit null is ignored instead of
            // raising a change for all properties.
            if (propertyName != null)
            {
                NotifyPropertyChanged(propertyName);
            }
        }

        /// <summary>
        /// helper function for OnPropertyChanged
        /// </summary>
        /// <param name="propertyName"></param>
        protected virtual void OnPropertyChgd([CallerMemberName] string propertyName = null)
        {

        }
    }
}
