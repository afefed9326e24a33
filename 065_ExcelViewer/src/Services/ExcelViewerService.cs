/*
 * A single shared service that creates the non-modal viewer window and lets callers push a file
 * path into its view model, which then loads that file.
 */
using ExcelViewer.Views.MainView;
using ExcelViewer.Views.MainView.Commands;
using PcDmisShared;
using System.Windows;

namespace ExcelViewer.Services
{
    public class ExcelViewerService : BaseManagedViewService
    {
        #region Fields

        /// <summary>
        /// One shared instance, whose MainViewModel is replaced each time GetMainWindow runs.
        /// </summary>
        public static ExcelViewerService Instance { get; } = new ExcelViewerService();
        public MainViewModel MainViewModel { get; private set; }

        #endregion

        #region Methods

        public void SetFullFileName(string fullFileName)
        {
            // Before any window has been created, MainViewModel is null and the call does nothing.
            if (MainViewModel != null)
            {
                MainViewModel.FullFileName = fullFileName;
            }
        }

        #endregion


        protected override bool IsModalDialog() { return false; }

        protected override Window GetMainWindow(bool i_IsEditMode)
        {
            MainViewModel = new MainViewModel(new BrowseFileCommand(), new CloseExcelFileCommand());
            return new MainView(MainViewModel);
        }
    }
}
