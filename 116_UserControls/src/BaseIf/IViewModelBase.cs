using System.Runtime.CompilerServices;
using Cannoli.v5_0.Interfaces.ViewModels;

namespace UserControls.BaseIf
{
    /// <summary>
    /// A view model of a control that keeps its values by property name.
    /// </summary>
    public interface IViewModelBase : IViewModel
    {
        T Get<T>([CallerMemberName] string i_ParamName = null);

        bool Set<T>(T i_Value, [CallerMemberName] string i_PropName = null);
    }

    /// <summary>
    /// A control view model that its view loads and unloads.
    /// </summary>
    internal interface IViewControlStatusAware : IViewStatusAware
    {
    }
}
