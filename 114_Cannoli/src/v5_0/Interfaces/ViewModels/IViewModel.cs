using System.ComponentModel;

namespace Cannoli.v5_0.Interfaces.ViewModels
{
    /// <summary>
    /// A view model: an object whose property changes a view can bind to.
    /// </summary>
    public interface IViewModel : INotifyPropertyChanged
    {
    }

    /// <summary>
    /// A view model told by its view when it is loaded and unloaded.
    /// </summary>
    public interface IViewStatusAware
    {
        void Load();

        void UnLoad();
    }
}
