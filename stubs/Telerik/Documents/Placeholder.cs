namespace Telerik.Windows.Documents.Spreadsheet.Model { }
