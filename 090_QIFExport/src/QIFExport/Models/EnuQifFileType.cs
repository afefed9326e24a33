namespace QIFExport.Models
{
    /// <summary>
    /// The QIF file types, in the order of the dialog's File type combo box (its SelectedIndex is MainViewModel.QifFileType).
    /// </summary>
    public enum EnuQifFileType
    {
        QIFWITHCAD = 0,
        QIFEXTERNALCAD = 1
    }
}
