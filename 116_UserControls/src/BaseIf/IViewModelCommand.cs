/*
 * Extends the Cannoli relay command over IViewModelData with GetExecute, which returns data for a
 * string id.
 */
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.ViewModels;
using UserControls.DataIf;

namespace UserControls.BaseIf
{
    // https://mahapps.com/docs/tutorials/icommand/part3
    public interface IViewModelCommand : IRelayCommand<IViewModelData>
    {
        IViewModelData GetExecute(string id);
    }
}
