using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using RelayCommand = Cannoli.v5_0.Commands.RelayCommand<object>;

namespace PluginBase
{
    /// <summary>This is base class for all NotifyModels.
    /// </summary>
    public abstract class NotifyModelBase : INotifyPropertyChanged
    {
        #region Definitions

        #region Public Definitions

        /// <summary>Is occured, when any property of a polymorphism-instance changed.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>ICommand-interface for <see cref="RelayCommand"/> to receive value in Load
        /// </summary>
        public RelayCommand RelayCommand_Load { get; private set; }

        /// <summary>ICommand-interface for <see cref="RelayCommand"/> to receive value in UnLoad.
        /// </summary>
        public RelayCommand RelayCommand_UnLoad { get; private set; }

        /// <summary>Constructor for all NotifyModels, that are deriving (polymorphizing) <see cref="NotifyModelBase"/>.
        /// </summary>
        protected NotifyModelBase()
        {
            // The lambdas defer to the virtual Load/UnLoad, so overrides in derived classes are
            // used even though the commands are built in the base constructor.
            this.RelayCommand_Load = new RelayCommand(o => { this.Load(o); });
            this.RelayCommand_UnLoad = new RelayCommand(o => { this.UnLoad(o); });
        }

        #endregion Public Definitions

        #region Private Definitions

        /// <summary>Load declared arguments.
        /// </summary>
        protected virtual void Load(object obj)
        {
            // Only a List<INotifyPropertyChanged> is passed on; any other parameter, including
            // null, is ignored unless Load is overridden.
            if (obj is List<INotifyPropertyChanged> list)
            {
                this.LoadSubViewModel(list);
            }
        }

        /// <summary>Unload declared arguments.
        /// </summary>
        protected virtual void UnLoad(object obj)
        {
            if (obj is List<INotifyPropertyChanged> list)
            {
                this.UnLoadSubViewModel(list);
            }
        }

        /// <summary>Declaration to override - to get a received one subviewmodels of <see cref="Load(object)"/>.
        /// </summary>
        protected virtual void LoadSubViewModel(List<INotifyPropertyChanged> subViewModels)
        {
        }

        /// <summary>Declaration to override - to get a received one subviewmodels of <see cref="UnLoad(object)"/>.
        /// </summary>
        protected virtual void UnLoadSubViewModel(List<INotifyPropertyChanged> subViewModels)
        {
        }

        /// <summary>Declaration to override - to handle a pre-<see cref="PropertyChanged"/>-call for example to filter a too early event for a register-action.
        /// </summary>
        protected virtual void OnPropertyChgd([CallerMemberName] string propertyName = null)
        {
        }

        /// <summary>Raises PropertyChanged-event.
        /// </summary>
        protected void NotifyPropertyChanged(string propertyName)
        {
            // The handler is read only once by ?., so an unsubscribe on another thread cannot
            // cause a null call between the check and the invoke.
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>Helper for <see cref="NotifyPropertyChanged(string)"/>.
        /// </summary>
        protected void NotifyChangedThis([CallerMemberName] string propertyName = null)
        {
            // When called with no caller member name, propertyName stays null and no event is
            // raised; a null name would otherwise mean that all properties changed.
            if (propertyName != null)
            {
                this.NotifyPropertyChanged(propertyName);
            }
        }

        #endregion Private Definitions

        #endregion Definitions
    }
}
