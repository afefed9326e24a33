/*
 * View model behind the viewer window. Setting FullFileName drives loading: it picks an import
 * provider by file extension, stores the result in Workbook and protects it so it can only be
 * viewed, then updates the window title and IsFileOpened. An empty name instead marks the file
 * closed. The view fills the font and alignment properties from the selected cell, and the
 * constructor wires the browse and close commands to this instance.
 */
using System;
using System.Collections.ObjectModel;
using System.IO;
using System.Windows;
using ExcelViewer.Views.MainView.Commands;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;

using Resources = PcDmisShared.Properties.Resources;

using Telerik.Windows.Documents.Spreadsheet.Formatting;
using Telerik.Windows.Documents.Spreadsheet.Model;
using Telerik.Windows.Documents.Spreadsheet.Model.Protection;

namespace ExcelViewer.Views.MainView
{
	/// <summary>
	/// Alignment values the view copies in from the active cell; General covers any value it does
	/// not map.
	/// </summary>
	public enum HorizontalAlignmentEnum
	{
		General,
		Left,
		Center,
		Right
	}
	
	public enum VerticalAlignmentEnum
	{
		General,
		Top,
		Center,
		Bottom
	}
	

	public class MainViewModel : NotifyPropertyViewModel
	{
		#region Properties

        public string Title
        {
            get => Get<string>();
            set => Set(value);
        }

        public bool IsFileOpened
        {
            get => Get<bool>();
            set => Set(value);
        }

        public string FullFileName
        {
            get => Get<string>();
            set
            {
                // Loading runs only when Set reports a changed value, so choosing the same path
                // again does not reload it.
                if (Set(value))
                {
                    if (string.IsNullOrEmpty(value))
                    {
                        IsFileOpened = false;
                    }
                    else
                    {
                        try
                        {
							// An import error is shown in a warning box and does not stop the
							// title update below.
							openFile(value);
                        }
						catch (Exception e)
						{
							MessageBox.Show(e.Message, Resources.ExcelViewer, MessageBoxButton.OK, MessageBoxImage.Warning);
						}

                        FileInfo fileInfo = new FileInfo(value);
                        // For example, "C:\data\report.xlsx" gives the title "report.xlsx - "
                        // followed by the ExcelViewer resource text.
                        Title = string.IsNullOrEmpty(fileInfo.Name) ? Resources.ExcelViewer : fileInfo.Name + " - " + Resources.ExcelViewer;
                        IsFileOpened = true;
					}
                }
            }
        }

		public Workbook Workbook
		{
			// Until a workbook is set, every read returns a fresh empty Workbook that is not
			// stored.
			get => Get<Workbook>() ?? new Workbook();
			set => Set(value);
		}

		public ObservableCollection<string> FontList
		{
			get => Get<ObservableCollection<string>>();
			set => Set(value);
		}

		public ObservableCollection<string> FontSizeList
		{
			get => Get<ObservableCollection<string>>();
			set => Set(value);
		}

		public string FontFamilyName
		{
			get => Get<string>();
			set => Set(value);
		}

		public string FontSize
		{
			get => Get<string>();
			set => Set(value);
		}

		public bool IsBold
		{
			get => Get<bool>();
			set => Set(value);
		}
		public bool IsItalic
		{
			get => Get<bool>();
			set => Set(value);
		}

		public HorizontalAlignmentEnum HorizontalAlignment
		{
			get => Get<HorizontalAlignmentEnum>();
			set => Set(value);
		}

		public VerticalAlignmentEnum VerticalAlignment
		{
			get => Get<VerticalAlignmentEnum>();
			set => Set(value);
		}

		#endregion

		#region Commands Decleration#

		public IRelayCommand AcceptCommand { get; set; }

        public IRelayCommand BrowseExcelFileCommand { get; set; }
        public IRelayCommand CloseExcelFileCommand { get; set; }
        #endregion

		public MainViewModel()
        {
            // Both lists are created in each constructor because the view clears and fills them
            // without a null check.
            FontList = new ObservableCollection<string>();
            FontSizeList = new ObservableCollection<string>();
        }
        public MainViewModel(IBrowseFileCommand iBrowseFileCommand, ICloseExcelFileCommand iCloseExcelFileCommand)
        {
			FontList = new ObservableCollection<string>();
            FontSizeList = new ObservableCollection<string>();

            // Each command's Wire stores this view model and returns the relay command the view
            // binds to.
            BrowseExcelFileCommand = iBrowseFileCommand.Wire(this);
            CloseExcelFileCommand = iCloseExcelFileCommand.Wire(this);
        }

		public void closeFile()
		{
			// Once the setter stores the new workbook, the getter returns that same instance, so
			// the added sheet and the protection apply to it.
			this.Workbook = new Workbook();
			this.Workbook.Worksheets.Add();
			protectWorkbook(Workbook);
		}

		public void openFile(string excelFile)
		{
			// The extension is lower-cased so ".XLSX" matches ".xlsx". An unknown or missing
			// extension returns without touching Workbook.
			switch (Path.GetExtension(excelFile)?.ToLower())
			{
				case ".xls":
				case ".xlt":
					// FileShare.ReadWrite lets the file be read while another process still has it
					// open for reading or writing.
					using (Stream input = new FileStream(@excelFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
					{
						this.Workbook = new Telerik.Windows.Documents.Spreadsheet.FormatProviders.Xls.XlsFormatProvider().Import(input);
						protectWorkbook(this.Workbook);
					}
					break;

				case ".xlsx":
				case ".xlsm":
				case ".xltm":
				case ".xltx":
					using (Stream input = new FileStream(@excelFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
					{
						this.Workbook = new Telerik.Windows.Documents.Spreadsheet.FormatProviders.OpenXml.Xlsx.XlsxFormatProvider().Import(input);

						protectWorkbook(this.Workbook);
					}
					break;

				case ".csv":
					using (Stream input = new FileStream(@excelFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
					{
						this.Workbook = new Telerik.Windows.Documents.Spreadsheet.FormatProviders.TextBased.Csv.CsvFormatProvider().Import(input);
						protectWorkbook(this.Workbook);
					}
					break;

				default: 
					return;
			}
		}

		private void protectWorkbook(Workbook workbook)
		{
			// The workbook structure is protected with string.Empty as the password. Each sheet
			// not yet protected then gets the default protection options, while sheets already
			// protected keep their own settings.
			workbook.Protect(string.Empty);
			foreach (Worksheet sheet in workbook.Worksheets)
			{
				if (!sheet.IsProtected)
				{
					sheet.Protect(string.Empty, WorksheetProtectionOptions.Default);
				}
			}
		}
	}
}
