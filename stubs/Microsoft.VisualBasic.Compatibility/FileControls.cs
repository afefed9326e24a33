// Stand-in for the VB6 file system controls of the Visual Basic 6 compatibility library (DriveListBox,
// DirListBox, FileListBox), shown as plain Windows Forms lists over the real file system.
using System;
using System.IO;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    /// <summary>The drives (file system roots); Drive is the one chosen.</summary>
    public partial class DriveListBox : ComboBox
    {
        /// <summary>
        /// The list holds only drive root names; VB6's DriveListBox shows drive letters with volume
        /// labels.
        /// </summary>
        public DriveListBox()
        {
            DropDownStyle = ComboBoxStyle.DropDownList;
            foreach (DriveInfo d in DriveInfo.GetDrives()) Items.Add(d.Name);
            if (Items.Count > 0) SelectedIndex = 0;
        }

        public string Drive
        {
            get { return SelectedIndex >= 0 ? (string)Items[SelectedIndex] : ""; }
            set
            {
                int i = Items.IndexOf(value);
                if (i < 0) i = Items.Add(value);
                SelectedIndex = i;
            }
        }
    }

    /// <summary>The sub folders of Path; Change is raised when Path changes.</summary>
    public partial class DirListBox : ListBox
    {
        string path = Directory.GetCurrentDirectory();

        public event EventHandler Change;

        public DirListBox()
        {
            Fill();
        }

        public string Path
        {
            get { return path; }
            set
            {
                string full = System.IO.Path.GetFullPath(value);
                if (!Directory.Exists(full)) throw new DirectoryNotFoundException(value);
                if (full == path) return;
                path = full;
                Fill();
                Change?.Invoke(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Only the names of Path's subfolders are listed here, whereas VB6's DirListBox also shows
        /// the folders above Path as a tree.
        /// </summary>
        void Fill()
        {
            Items.Clear();
            try
            {
                foreach (string d in Directory.GetDirectories(path)) Items.Add(System.IO.Path.GetFileName(d));
            }
            catch (UnauthorizedAccessException) { }
        }

        protected override void OnDoubleClick(EventArgs e)
        {
            base.OnDoubleClick(e);
            if (SelectedIndex >= 0) Path = System.IO.Path.Combine(path, (string)Items[SelectedIndex]);
        }
    }

    /// <summary>The files of Path matching Pattern; FileName is the one chosen.</summary>
    public partial class FileListBox : ListBox
    {
        string path = Directory.GetCurrentDirectory();
        string pattern = "*.*";

        public FileListBox()
        {
            Fill();
        }

        public string Path
        {
            get { return path; }
            set { path = System.IO.Path.GetFullPath(value); Fill(); }
        }

        public string Pattern
        {
            get { return pattern; }
            set { pattern = value; Fill(); }
        }

        public string FileName
        {
            get { return SelectedIndex >= 0 ? (string)Items[SelectedIndex] : ""; }
            // Only a name already in the list is selected here, and any other value is ignored;
            // VB6's FileName setter also takes a path or a pattern and changes Path or Pattern to
            // match.
            set
            {
                int i = Items.IndexOf(value);
                if (i >= 0) SelectedIndex = i;
            }
        }

        void Fill()
        {
            Items.Clear();
            if (!Directory.Exists(path)) return;
            foreach (string p in pattern.Split(';'))
                foreach (string f in Directory.GetFiles(path, p == "*.*" ? "*" : p)) Items.Add(System.IO.Path.GetFileName(f));
        }
    }
}
