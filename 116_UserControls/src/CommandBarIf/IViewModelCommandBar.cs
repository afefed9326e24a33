/*
 * Declares a command bar view model with seven set-only relay commands, one for each
 * CommandBarCommand value; callers can assign them but cannot read them back through this
 * interface.
 */
using Cannoli.v5_0.Interfaces.ViewModels;
using UserControls.BaseIf;

namespace UserControls.CommandBarIf
{
    /// <summary>
    /// ViewModel ctreated for CommandBarView and used for CommandBarView
    /// </summary>
    internal interface IViewModelCommandBar : IViewModelBase
    {
        #region RelayCommand member
        ViewModelRelayCommand RelayCommandRefresh { set; }
        ViewModelRelayCommand RelayCommandImport { set; }
        ViewModelRelayCommand RelayCommandExport { set; }
        ViewModelRelayCommand RelayCommandDelete { set; }
        ViewModelRelayCommand RelayCommandDeleteAll { set; }
        ViewModelRelayCommand RelayCommandGet { set; }
        ViewModelRelayCommand RelayCommandPut { set; }
        #endregion
    }
}
