/*
 * Design-time view model with fixed sample data: one selected configuration name and one selected
 * catalog name, Q-DAS as the database, DFQ output, and a locked file name. It wires no accept
 * command.
 */
using System.Collections.ObjectModel;

namespace StatisticsQdasOnView.Views.MainView.Design
{
    public class DesignMainViewModel : MainViewModel
    {
        public DesignMainViewModel()
        {
            QdasConfigurationFileName = "Default.qdascfg.xml";
            ConfigurationFileNames = new ObservableCollection<string> { QdasConfigurationFileName };

            QdasCatalogFileName = "DefaultCatalog.dfd";
            CatalogFileNames = new ObservableCollection<string> { QdasCatalogFileName };

            CurrentDatabaseOption = DatabaseOptionEnum.Qdas;
            QdasOutputFileType = QdasOutputFileTypeEnum.Dfq;
            IsQdasFileNameEditable = false;
        }
    }
}
