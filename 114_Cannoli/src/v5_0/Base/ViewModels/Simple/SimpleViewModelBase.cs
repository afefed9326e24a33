using System.ComponentModel;
using Cannoli.v5_0.Interfaces.ViewModels;

namespace Cannoli.v5_0.Base.ViewModels.Simple
{
    /// <summary>
    /// The plainest simple view model (OptimizeWizard.Core.NotifyPropertyViewModel derives from it): it raises
    /// PropertyChanged on the caller's thread; both the event and RaisePropertyChanged can be overridden.
    /// </summary>
    public abstract class SimpleViewModelBase : IViewModel
    {
        public virtual event PropertyChangedEventHandler PropertyChanged;

        public virtual void RaisePropertyChanged(string i_PropertyName)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(i_PropertyName));
        }
    }
}
