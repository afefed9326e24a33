using Cannoli.v5_0.Interfaces.ViewModels;
using UserControls.BaseIf;
using UserControls.DataIf;
using System.Windows.Controls;

namespace UserControls.ListViewIf
{
    /// <summary>
    /// ViewModel ctreated for ListView and used for ListView
    /// </summary>
    internal interface IViewModelList : DataIf.IViewModelData
    {
        #region Member for Header
        /// <summary>
        /// To show header
        /// </summary>
        bool ShowName { get; }
        /// <summary>
        /// To show path
        /// </summary>
        bool ShowFilePath { get; }
        /// <summary>
        /// To show date
        /// </summary>
        bool ShowDate { get; }
        /// <summary>
        /// To show additional parameter
        /// </summary>
        bool ShowAdditionalAttribute_01 { get; }
        /// <summary>
        /// To show additional parameter
        /// </summary>
        bool ShowAdditionalAttribute_02 { get; }
        /// <summary>
        /// To show additional parameter
        /// </summary>
        bool ShowAdditionalAttribute_03 { get; }
        /// <summary>
        /// To show additional parameter
        /// </summary>
        bool ShowAdditionalAttribute_04 { get; }
        /// <summary>
        /// To show additional parameter
        /// </summary>
        bool ShowAdditionalAttribute_05 { get; }
        /// <summary>
        /// To show additional parameter
        /// </summary>
        bool ShowAdditionalAttribute_06 { get; }
        /// <summary>
        /// To show additional parameter
        /// </summary>
        bool ShowAdditionalAttribute_07 { get; }
        /// <summary>
        /// To show additional parameter
        /// </summary>
        bool ShowAdditionalAttribute_08 { get; }
        /// <summary>
        /// To show additional parameter
        /// </summary>
        bool ShowAdditionalAttribute_09 { get; }
        /// <summary>
        /// To show additional parameter
        /// </summary>
        bool ShowAdditionalAttribute_10 { get; }
        #endregion
        #region Member for Header names
        /// <summary>
        /// Header captions; each pairs with the Show flag of the same suffix.
        /// </summary>
        string HeaderName { get; }
        string HeaderFilePath { get; }
        string HeaderDate { get; }
        string HeaderAdditionalAttribute_01 { get; }
        string HeaderAdditionalAttribute_02 { get; }
        string HeaderAdditionalAttribute_03 { get; }
        string HeaderAdditionalAttribute_04 { get; }
        string HeaderAdditionalAttribute_05 { get; }
        string HeaderAdditionalAttribute_06 { get; }
        string HeaderAdditionalAttribute_07 { get; }
        string HeaderAdditionalAttribute_08 { get; }
        string HeaderAdditionalAttribute_09 { get; }
        string HeaderAdditionalAttribute_10 { get; }
        #endregion
        #region Member for Width
        /// <summary>
        /// Adjust witdh to max length of contents; Bind into UI
        /// </summary>
        DataGridLength WidthName { get; }
        /// <summary>
        /// Adjust witdh to max length of contents; Bind into UI
        /// </summary>
        DataGridLength WidthFilePath { get; }
        /// <summary>
        /// Adjust witdh to max length of contents; Bind into UI
        /// </summary>
        DataGridLength WidthDate { get; }
        /// <summary>
        /// Adjust witdh to max length of contents; Bind into UI
        /// </summary>
        DataGridLength WidthAdditionalAttribute_01 { get; }
        /// <summary>
        /// Adjust witdh to max length of contents; Bind into UI
        /// </summary>
        DataGridLength WidthAdditionalAttribute_02 { get; }
        /// <summary>
        /// Adjust witdh to max length of contents; Bind into UI
        /// </summary>
        DataGridLength WidthAdditionalAttribute_03 { get; }
        /// <summary>
        /// Adjust witdh to max length of contents; Bind into UI
        /// </summary>
        DataGridLength WidthAdditionalAttribute_04 { get; }
        /// <summary>
        /// Adjust witdh to max length of contents; Bind into UI
        /// </summary>
        DataGridLength WidthAdditionalAttribute_05 { get; }
        /// <summary>
        /// Adjust witdh to max length of contents; Bind into UI
        /// </summary>
        DataGridLength WidthAdditionalAttribute_06 { get; }
        /// <summary>
        /// Adjust witdh to max length of contents; Bind into UI
        /// </summary>
        DataGridLength WidthAdditionalAttribute_07 { get; }
        /// <summary>
        /// Adjust witdh to max length of contents; Bind into UI
        /// </summary>
        DataGridLength WidthAdditionalAttribute_08 { get; }
        /// <summary>
        /// Adjust witdh to max length of contents; Bind into UI
        /// </summary>
        DataGridLength WidthAdditionalAttribute_09 { get; }
        /// <summary>
        /// Adjust witdh to max length of contents; Bind into UI
        /// </summary>
        DataGridLength WidthAdditionalAttribute_10 { get; }
        #endregion
        #region Functions
        /// <summary>
        /// Handler for DataGrid.AutoGeneratingColumn, where the column can be renamed, resized or
        /// cancelled.
        /// </summary>
        void AutoGeneratingColumn(DataGridAutoGeneratingColumnEventArgs e);
        #endregion
    }
}
