// The open-file dialog that CyteTix's SetThumbnailCommand uses.
using System.Windows;
using Microsoft.Win32;

namespace Cannoli.Services.Services
{
    /// <summary>
    /// The WPF open-file dialog as a service: set Filter, call ShowDialog, read FileName.
    /// </summary>
    public class WPFOpenFileService
    {
        public string Filter { get; set; }

        public string Title { get; set; }

        public string FileName { get; private set; }

        public bool? ShowDialog(Window i_Owner = null)
        {
            var dialog = new OpenFileDialog { Filter = Filter, Title = Title, CheckFileExists = true };
            var result = i_Owner == null ? dialog.ShowDialog() : dialog.ShowDialog(i_Owner);
            FileName = result == true ? dialog.FileName : null;
            return result;
        }
    }
}
