namespace ExcelFormReport.Views.RowColumnWiseSelectWindow
{
    /// <summary>
    /// The direction the user picks for a multi-run area; Undecided until a button is clicked.
    /// </summary>
    public enum CellRangeDirectionEnum
    {
        Undecided,
        Rowwise,
        Columnwise
    }
}
