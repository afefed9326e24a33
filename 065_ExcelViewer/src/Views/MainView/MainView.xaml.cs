/*
 * Code-behind for the viewer window: it binds to a MainViewModel, themes the RadSpreadsheet and
 * keeps it view-only by cancelling every UI command the active sheet editor raises. While the
 * window is visible it follows the active editor and its selection. Each selection change copies
 * the active cell's font family, size in points, bold, italic and alignments into the view model
 * for display. The hooks are re-attached whenever the active sheet editor changes, because the
 * selection handler is tied to one editor's Selection object. Informational spreadsheet messages
 * are swallowed, and a print button prints the active sheet.
 */
using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using Telerik.Windows.Controls;
using Telerik.Windows.Controls.Spreadsheet;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace ExcelViewer.Views.MainView
{
    /// <summary>
	/// Interaction logic for MainView.xaml
	/// </summary>
	public partial class MainView : Window
	{
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="i_DataContext"></param>
        public MainView(MainViewModel i_DataContext)
        {
            // DataContext is set before InitializeComponent so the XAML bindings resolve against
            // the view model as soon as they are created.
            this.DataContext = i_DataContext;
            InitializeComponent();

            radSpreadsheet.MessageShowing += this.RadSpreadsheet_MessageShowing;
        }

        /// <summary>
        /// Called when a message about the ongoing process needs to be shown to the user.
        /// </summary>
        /// <param name="sender">The instance that raised the RadSpreadsheet.MessageShowing event.</param>
        /// <param name="e">MessageShowingEventArgs containing event data for the RadSpreadsheet.MessageShowing event.</param>
        private void RadSpreadsheet_MessageShowing(object sender, MessageShowingEventArgs e)
        {
            // Only informational messages are suppressed, by marking them handled; other
            // notification types still show.
            if (e.NotificationType == Telerik.Windows.Controls.Spreadsheet.Dialogs.MessageBoxNotificationType.Information)
            {
                e.IsHandled = true;
            }
        }

        void Form_Loaded(object sender, RoutedEventArgs e)
        {
            initializeRadSpreadSheet();
        }

        void Form_Closing(object sender, CancelEventArgs e)
		{
		}
        
        private void Form_IsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            // On show, this hooks editor changes and the current editor's selection so that font
            // and alignment reporting works from the start. On hide, only the editor-changed hook
            // is removed.
            if (this.Visibility == Visibility.Visible)
            {
                this.radSpreadsheet.ActiveSheetEditorChanged += RadSpreadsheet_ActiveSheetEditorChanged;
                if (this.radSpreadsheet.ActiveWorksheetEditor != null
                    && this.radSpreadsheet.ActiveWorksheetEditor.Selection != null)
                {
                    this.radSpreadsheet.ActiveWorksheetEditor.Selection.SelectionChanged += ActiveWorkSheetSelection_SelectionChanged;
                }
            }
            else
            {
                this.radSpreadsheet.ActiveSheetEditorChanged -= RadSpreadsheet_ActiveSheetEditorChanged;
            }
        }

        private void ActiveWorkSheetSelection_SelectionChanged(object sender, EventArgs e)
        {
            MainViewModel vm = (MainViewModel)DataContext;
            Telerik.Windows.Controls.Spreadsheet.Worksheets.Selection activeWorkSheetSelection = (Telerik.Windows.Controls.Spreadsheet.Worksheets.Selection)sender;
            // The lists are cleared first so each holds at most the active cell's one value; for
            // an indeterminate font family both stay empty.
            vm.FontList.Clear();
            vm.FontSizeList.Clear();
            ThemableFontFamily fontFamily = activeWorkSheetSelection.ActiveCell.GetFontFamily().Value;
            if (!activeWorkSheetSelection.ActiveCell.GetFontFamily().IsIndeterminate)
            {
                // A theme font is looked up by its theme type in the workbook theme's Latin font
                // scheme. Otherwise the cell's local font family source is used, which may be
                // null.
                string fontFamilyName = fontFamily != null && fontFamily.IsFromTheme
                    ? activeWorkSheetSelection.ActiveCell.Worksheet.Workbook.Theme.FontScheme[fontFamily.ThemeFontType][FontLanguageType.Latin].FontFamily.Source
                    : activeWorkSheetSelection.ActiveCell.GetFontFamily().Value.LocalValue?.Source;
                vm.FontList.Add(fontFamilyName);
                vm.FontFamilyName = fontFamilyName;
                // Sizes come in pixels: 16 px gives 12 points, formatted "12", and 18 px gives
                // 13.5, formatted "13.5".
                string fontSize = string.Format("{0:0.#}", convertPixelsToPoints(activeWorkSheetSelection.ActiveCell.GetFontSize().Value));
                vm.FontSizeList.Add(fontSize);
                vm.FontSize = fontSize;
            }

            vm.IsBold = activeWorkSheetSelection.ActiveCell.GetIsBold().Value;
            vm.IsItalic = activeWorkSheetSelection.ActiveCell.GetIsItalic().Value;
            // Left, Right and Center map one to one, and every other alignment value falls back to
            // General. The vertical switch below does the same for Top, Bottom and Center.
            switch (activeWorkSheetSelection.ActiveCell.GetHorizontalAlignment().Value)
            {
                case RadHorizontalAlignment.Left:
                    vm.HorizontalAlignment = HorizontalAlignmentEnum.Left;
                    break;
                case RadHorizontalAlignment.Right:
                    vm.HorizontalAlignment = HorizontalAlignmentEnum.Right;
                    break;
                case RadHorizontalAlignment.Center:
                    vm.HorizontalAlignment = HorizontalAlignmentEnum.Center;
                    break;
                default:
                    vm.HorizontalAlignment = HorizontalAlignmentEnum.General;
                    break;
            }
            switch (activeWorkSheetSelection.ActiveCell.GetVerticalAlignment().Value)
            {
                case RadVerticalAlignment.Top:
                    vm.VerticalAlignment = VerticalAlignmentEnum.Top;
                    break;
                case RadVerticalAlignment.Bottom:
                    vm.VerticalAlignment = VerticalAlignmentEnum.Bottom;
                    break;
                case RadVerticalAlignment.Center:
                    vm.VerticalAlignment = VerticalAlignmentEnum.Center;
                    break;
                default:
                    vm.VerticalAlignment = VerticalAlignmentEnum.General;
                    break;
            }
        }

        /// <summary>
        /// Multiplies by 0.75, the ratio of 72 points per inch to 96 pixels per inch.
        /// </summary>
        public static double convertPixelsToPoints(double pixels)
        {
            return (pixels * 0.75);
        }

        private void RadSpreadsheet_ActiveSheetEditorChanged(object sender, EventArgs e)
        {
            if (this.radSpreadsheet.ActiveSheetEditor != null)
            {
                // Removing each handler before adding it keeps it attached only once, even if this
                // runs again for the same editor or selection.
                this.radSpreadsheet.ActiveSheetEditor.UICommandExecuting -= this.ActiveSheetEditor_UICommandExecuting;
                this.radSpreadsheet.ActiveSheetEditor.UICommandExecuting += this.ActiveSheetEditor_UICommandExecuting;

                this.radSpreadsheet.ActiveWorksheetEditor.Selection.SelectionChanged -= ActiveWorkSheetSelection_SelectionChanged;
                this.radSpreadsheet.ActiveWorksheetEditor.Selection.SelectionChanged += ActiveWorkSheetSelection_SelectionChanged;
            }

        }

        private void ActiveSheetEditor_UICommandExecuting(object sender, Telerik.Windows.Controls.Spreadsheet.Commands.UICommandExecutingEventArgs e)
        {
            // Every UI command from the sheet editor is cancelled, so users can view the sheet but
            // cannot change it through the spreadsheet's UI.
            e.Cancel();
        }

        void initializeRadSpreadSheet()
        {
            // The spreadsheet and its formula bar both get the Summer theme so they match.
            StyleManager.SetTheme(radSpreadsheet, new Telerik.Windows.Controls.SummerTheme());
            StyleManager.SetTheme(this.RadSpreadsheetFormulaBar, new Telerik.Windows.Controls.SummerTheme());
        }
        
        private void ButtonPrint_OnClick(object sender, RoutedEventArgs e)
        {
            // Only the active sheet is printed; the workbook's other sheets are left out.
            Telerik.Windows.Controls.Spreadsheet.PrintWhatSettings printWhatSettings 
                = new Telerik.Windows.Controls.Spreadsheet.PrintWhatSettings(Telerik.Windows.Documents.Spreadsheet.FormatProviders.ExportWhat.ActiveSheet, false);
            radSpreadsheet.Print(printWhatSettings, null);
        }
    }
}
