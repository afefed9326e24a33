/*
 * Singleton bridge between a caller and the modal Q-DAS settings dialog. GetMainWindow builds the
 * MainViewModel that every getter and setter here reads or writes, so it must run first. Setting a
 * folder path fills a name list, and setting a file name only selects a name already in that list,
 * so the path comes before the name. Setters apply values with event raising switched off, so the
 * view model's callbacks to the caller are not triggered by these calls.
 */
using PcDmisShared;
using StatisticsQdasOnView.Core;
using StatisticsQdasOnView.Views.MainView;
using StatisticsQdasOnView.Views.MainView.Commands;
using System;
using System.IO;
using System.Linq;
using System.Windows;

namespace StatisticsQdasOnView.Services
{
    public class StatOnQdasViewService : BaseManagedViewService
    {
        public MainViewModel MainViewModel { get; private set; }

        public Action DialogOkEvent { get; set; }
        public Action<int> OnCurrentDatabaseOptionChanged { get; set; }

        /// <summary>
        /// Starts false, so RaiseEvent does nothing until UpdateDialogWithRaisingEvent has run once
        /// and set it to true.
        /// </summary>
        public bool IsRaiseEventNeeded { get; set; }


        /// <summary>
        /// The view model routes its change callbacks through here, so they are dropped while a
        /// setter in this class is applying a value.
        /// </summary>
        public void RaiseEvent(Action action)
        {
            if (IsRaiseEventNeeded && action != null)
            {
                action();
            }
        }

        public static StatOnQdasViewService Instance { get; } = new StatOnQdasViewService();

        public void SetCurrentDatabaseOption(int dataSource)
        {
            // Only 0 maps to a defined option (Qdas), so positive values return without touching
            // the view model.
            if (dataSource > 0)//current valid value only support 0 on V1, And won't raise event
            {
                return;
            }

            UpdateDialogWithRaisingEvent(() =>
            {
                MainViewModel.CurrentDatabaseOption = (MainViewModel.DatabaseOptionEnum)dataSource;
            });
        }

        public int GetCurrentDatabaseType()
        {
            return (int)MainViewModel.CurrentDatabaseOption;
        }

        public string GetConfigurationFileName()
        {
            return MainViewModel.QdasConfigurationFileName ?? string.Empty;
        }

        public void SetConfigurationFileName(string fileName)
        {
            // Strips the suffix ignoring case, e.g. "Plant.QDASCFG.XML" becomes "Plant". An index
            // of 0, where the name is only the suffix, leaves the name as it is.
            var index = fileName.IndexOf(".qdascfg.xml", StringComparison.OrdinalIgnoreCase);
            if (index > 0)
            {
                fileName = fileName.Substring(0, index);
            }

            // The match ignores case, and the list's own spelling is the one selected. A name
            // missing from the list clears the selection to null, which also disables Accept.
            var matchedConfigFileName = MainViewModel.ConfigurationFileNames.FirstOrDefault(iObj => String.Compare(fileName, iObj, StringComparison.OrdinalIgnoreCase) == 0);
            if (matchedConfigFileName == null)
            {
                UpdateDialogWithRaisingEvent(() =>
                {
                    MainViewModel.QdasConfigurationFileName = null;
                });
            }
            else
            {
                UpdateDialogWithRaisingEvent(() =>
                {
                    MainViewModel.QdasConfigurationFileName = matchedConfigFileName;
                });
            }
        }

        public void SetConfigurationFilePath(string path)
        {
            MainViewModel.ConfigFilePath = path;
            // The list is cleared first, so repeated calls replace it instead of adding to it.
            // GetFiles throws for a missing folder after the path and list have already changed.
            MainViewModel.ConfigurationFileNames.Clear();
            DirectoryInfo directoryInfo = new DirectoryInfo(path);
            FileInfo[] files = directoryInfo.GetFiles("*.qdascfg.xml");

            foreach (var file in files)
            {
                // Drops the suffix, e.g. "Plant.qdascfg.xml" is listed as "Plant", the form
                // SetConfigurationFileName compares against.
                var name = file.Name.Remove(file.Name.Length - ".qdascfg.xml".Length, ".qdascfg.xml".Length);
                MainViewModel.ConfigurationFileNames.Add(name);
            }
        }

        public void SetIsQdasFileNameEdiatble(bool editable)
        {
            UpdateDialogWithRaisingEvent(() =>
            {
                MainViewModel.IsQdasFileNameEditable = editable;
            });
        }

        public void SetCatalogFilePath(string path)
        {
            MainViewModel.CatalogFilePath = path;
            MainViewModel.CatalogFileNames.Clear();
            DirectoryInfo directoryInfo = new DirectoryInfo(path);
            FileInfo[] files = directoryInfo.GetFiles("*.dfd");

            foreach (var file in files)
            {
                // Only the last extension is removed, so "Parts.dfd" is listed as "Parts".
                MainViewModel.CatalogFileNames.Add(Path.GetFileNameWithoutExtension(file.Name));
            }
        }

        public string GetCatalogFileName()
        {
            return MainViewModel.QdasCatalogFileName ?? string.Empty;
        }

        public void SetCatalogFileName(string fileName)
        {
            // Strips any folder part and the last extension before matching, so "dir\Parts.dfd" is
            // compared as "Parts".
            fileName = Path.GetFileNameWithoutExtension(fileName);

            var matchedCatalogFileName = MainViewModel.CatalogFileNames.FirstOrDefault(iObj => String.Compare(fileName, iObj, StringComparison.OrdinalIgnoreCase) == 0);
            if (matchedCatalogFileName == null)
            {
                UpdateDialogWithRaisingEvent(() =>
                {
                    MainViewModel.QdasCatalogFileName = null;
                });
            }
            else
            {
                UpdateDialogWithRaisingEvent(() =>
                {
                    MainViewModel.QdasCatalogFileName = matchedCatalogFileName;
                });
            }
        }

        public int GetOutputFileType()
        {
            return (int)MainViewModel.QdasOutputFileType;
        }

        public void SetOutputFileType(int fileType)
        {
            // Accepts 0 (Dfq) and 1 (DfxDfd). Anything else returns without a change.
            if (fileType < 0 || fileType > (int)MainViewModel.QdasOutputFileTypeEnum.DfxDfd)
            {
                return;
            }
            UpdateDialogWithRaisingEvent(() =>
            {
                MainViewModel.QdasOutputFileType = (MainViewModel.QdasOutputFileTypeEnum)fileType;
            });
        }

        /// <summary>
        /// Disables RaiseEvent for the update and re-enables it afterward. If the action throws,
        /// the flag stays false.
        /// </summary>
        private void UpdateDialogWithRaisingEvent(Action action)
        {
            IsRaiseEventNeeded = false;
            action.Invoke();
            IsRaiseEventNeeded = true;
        }

        protected override bool IsModalDialog()
        {
            return true;
        }

        /// <summary>
        /// Each call builds a new view model wired to a new AcceptCommand and replaces the one that
        /// earlier service calls used. The edit-mode flag is ignored.
        /// </summary>
        protected override Window GetMainWindow(bool iIsEditMode)
        {
            MainViewModel = new MainViewModel(new AcceptCommand());
            var window = new Views.MainView.MainView(MainViewModel);
            return window;
        }
    }
}
