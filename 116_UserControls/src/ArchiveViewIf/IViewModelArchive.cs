using System.Collections.Generic;
using UserControls.ArchiveIf;
using UserControls.BaseIf;
using UserControls.DataIf;

namespace UserControls.ArchiveViewIf
{
    /// <summary>
    /// ViewModel ctreated for ArchiveView and used for ArchiveView
    /// </summary>
    internal interface IViewModelArchive : DataIf.IViewModelData, IViewModelBase
    {
        #region Archive member
        /// <summary>
        /// Local File System Folder
        /// </summary>
        IArchive ArchiveFolder { get; set; }
        #endregion
        #region Infos member
        /// <summary>
        /// List contains all of the InfoType for selection
        /// </summary>
        List<string> Infos { get; set; }
        /// <summary>
        /// Specific InfoType selected from Infos
        /// </summary>
        string SelectedInfo { get; set; }
        /// <summary>
        /// Edit the InfoType as completing the Infos
        /// </summary>
        string InfoEdited { get; set; }
        /// <summary>
        /// Get InfoType by filtering Imported Files
        /// </summary>
        bool CustomFiltering { get; set; }
        /// <summary>
        /// Trigger to open the InfoType dropdown possible
        /// </summary>
        bool DropDownOpen { get; set; }
        #endregion
        #region Graph member
        /// <summary>
        /// Enable figure view
        /// </summary>
        bool CanGraph { get; set; }
        /// <summary>
        /// Use figure view
        /// </summary>
        bool DisplayGraph { get; set; }
        #endregion
    }
}
