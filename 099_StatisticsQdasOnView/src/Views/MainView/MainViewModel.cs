/*
 * Bindable state of the Q-DAS settings dialog, held in the base class's Get/Set property store:
 * the database option, the output file type, the configuration and catalog name lists with their
 * selected names, and whether the file name can be edited. Changing either selected name makes the
 * accept command re-check whether it is enabled. Changing the database option reports to the
 * service's callback through RaiseEvent.
 */
using StatisticsQdasOnView.Services;
using StatisticsQdasOnView.Core;
using StatisticsQdasOnView.Views.MainView.Commands;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Collections.ObjectModel;
using System.Runtime.CompilerServices;
using System.ComponentModel;

namespace StatisticsQdasOnView.Views.MainView
{
    public class MainViewModel : NotifyPropertyViewModel
    {
        /// <summary>
        /// Leaves every property unset and AcceptCommand null. The design subclass builds on this
        /// constructor.
        /// </summary>
        public MainViewModel()
        {
        }

        public MainViewModel(IAcceptCommand iAcceptCommand) : base()
        {
            // These defaults keep their file extensions, unlike the suffix-free names the service
            // lists after scanning a folder. A path scan clears them.
            QdasConfigurationFileName = "Default.qdascfg.xml";
            ConfigurationFileNames = new ObservableCollection<string> { QdasConfigurationFileName };

            QdasCatalogFileName = "DefaultCatalog.dfd";
            CatalogFileNames = new ObservableCollection<string> { QdasCatalogFileName };

            // Wired after the names are set, so those setters see a null AcceptCommand and skip
            // RaiseCanExecuteChanged.
            AcceptCommand = iAcceptCommand.Wire(this);
            IsQdasFileNameEditable = true;
        }

        public enum DatabaseOptionEnum
        {
            [Description("Q-DAS")]
            Qdas,
        }

        public enum QdasOutputFileTypeEnum
        {
            [Description("DFQ")]
            Dfq,

            [Description("DFX+DFD")]
            DfxDfd,
        }

        public DatabaseOptionEnum CurrentDatabaseOption
        {
            get
            {
              return  Get<DatabaseOptionEnum>();
            }

            set
            {
                // The callback runs only when Set reports a change and the service has raising
                // enabled. Values the service itself applies therefore don't echo back to the
                // caller.
                if(Set<DatabaseOptionEnum>(value))
                {
                    StatOnQdasViewService.Instance.RaiseEvent(()=>
                    {
                        StatOnQdasViewService.Instance.OnCurrentDatabaseOptionChanged?.Invoke((int)CurrentDatabaseOption);
                    });
                }
            }
        }

        public QdasOutputFileTypeEnum QdasOutputFileType
        {
            get
            {
                return Get<QdasOutputFileTypeEnum>();
            }

            set
            {
                // Unlike CurrentDatabaseOption, a change here calls no service callback.
                Set<QdasOutputFileTypeEnum>(value);
            }
        }

        /// <summary>
        /// Plain auto-property, so bindings are not notified when it changes.
        /// </summary>
        public string ConfigFilePath { get; set; }
        public ObservableCollection<string> ConfigurationFileNames
        {
            get
            {
                return Get<ObservableCollection<string>>();
            }

            set
            {
                Set<ObservableCollection<string>>(value);
            }
        }

        public string QdasConfigurationFileName
        {
            get
            {
                return Get<string>();
            }

            set
            {
                if (Set(value))
                {
                    AcceptCommand?.RaiseCanExecuteChanged();
                }
            }
        }

        public bool IsQdasFileNameEditable
        {
            get
            {
                return Get<bool>();
            }
            set
            {
                Set<bool>(value);
            }
        }

        public string CatalogFilePath { get; set; }
        public ObservableCollection<string> CatalogFileNames
        {
            get
            {
                return Get<ObservableCollection<string>>();
            }

            set
            {
                Set<ObservableCollection<string>>(value);
            }
        }

        public string QdasCatalogFileName
        {
            get
            {
                return Get<string>();
            }

            set
            {
                if (Set(value))
                {
                    AcceptCommand?.RaiseCanExecuteChanged();
                }
            }
        }

        /// <summary>
        /// Same test as AcceptCommand.CanExecuteCommand.
        /// </summary>
        public bool IsCommandAcceptable
        {
            get
            {
                return !string.IsNullOrEmpty(QdasConfigurationFileName)
                    && !string.IsNullOrEmpty(QdasCatalogFileName);
            }
        }



        /// <summary>
        /// Null until the constructor that takes an IAcceptCommand runs.
        /// </summary>
        public IRelayCommand AcceptCommand { get; set; }
    }
}
