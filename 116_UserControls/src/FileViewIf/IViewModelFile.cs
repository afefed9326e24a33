using Cannoli.v5_0.Interfaces.ViewModels;
using UserControls.BaseIf;

namespace UserControls.FileViewIf
{
    /// <summary>
    /// ViewModel ctreated for FileView and used for FileView
    /// </summary>
    internal interface IViewModelFile : IViewModelBase
    {
        #region TextFile member
        /// <summary>
        /// get or set a text file to view
        /// </summary>
        string TextFile { get; set; }
        /// <summary>
        /// get or set a text string to view
        /// </summary>
        string TextString { get; set; }
        /// <summary>
        /// Trigger for text file, or stream document; true to filter
        /// </summary>
        bool CanFilter { get; set; }
        /// <summary>
        /// does the text have contents
        /// </summary>
        bool DetailHasText { get; set; }
        /// <summary>
        /// regular expression to search
        /// </summary>
        string FindInEntry { get; set; }
        /// <summary>
        /// enable find-prev button
        /// </summary>
        bool FindPrevEnabled { get; set; }
        /// <summary>
        /// enable find-next button
        /// </summary>
        bool FindNextEnabled { get; set; }
        /// <summary>
        /// set filtering enable
        /// </summary>
        bool FilterLines { get; }
        /// <summary>
        /// set view to figure type
        /// </summary>
        bool GraphView { set; }
        /// <summary>
        /// set view to text type
        /// </summary>
        bool EditorView { set; }
        /// <summary>
        /// whole view outside this view model
        /// </summary>
        object EmbeddedView { set; }
        /// <summary>
        /// will be deprated
        /// </summary>
        bool Ascending { get; set; }
        /// <summary>
        /// Settable flag recording whether the displayed lines were truncated.
        /// </summary>
        bool LinesTruncated { get;  set; }
        #endregion
    }
}
