namespace Cannoli.v5_0.Interfaces.ViewModels
{
    /// <summary>
    /// A model whose [DependsUpon] members DependsUponAttribute can notify.
    /// </summary>
    public interface ISupportDependsUpon
    {
        void RaisePropertyChanged(string i_PropertyName);

        void RaiseCanExecuteChangedEvent(string i_CanExecuteName);
    }
}
