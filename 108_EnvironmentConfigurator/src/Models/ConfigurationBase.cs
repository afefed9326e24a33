/*
 * Base for models that raise PropertyChanged by name. Derived classes call OnPropertyChanged after
 * a value changes so bound views refresh.
 */
using System.ComponentModel;

namespace EnvironmentConfigurator.Models
{
    public class ConfigurationBase : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        public void OnPropertyChanged(string propName)
        {
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propName));
            }
        }
    }
}
