using Cannoli.v5_0.Interfaces.ViewModels;

namespace UserControls.BaseIf
{
    /// <summary>
    /// UserControl's ViewModel tree for user defined control
    /// </summary>
    internal interface IViewModelControlBase : IViewControlStatusAware
    {
        /// <summary>
        /// The three parts a user control exposes: its view model, command and message channel.
        /// </summary>
        IViewModelBase ViewModel { get; }
        IViewModelCommand ViewModelCommand { get; }
        IViewModelMediator ViewModelMediator { get; }
    }
}
