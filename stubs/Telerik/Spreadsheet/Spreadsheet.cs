// Stand-in for Telerik UI for WPF's spreadsheet control (not served): plain WPF controls that compile, hold the
// workbook they are given and raise no events of their own (nothing draws the sheet).
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using Telerik.Windows.Controls.Spreadsheet;
using Telerik.Windows.Controls.Spreadsheet.Worksheets;
using Telerik.Windows.Controls.Spreadsheet.Worksheets.Layers;
using Telerik.Windows.Documents.Spreadsheet.Model;

[assembly: XmlnsDefinition("http://schemas.telerik.com/2008/xaml/presentation", "Telerik.Windows.Controls")]
[assembly: XmlnsDefinition("http://schemas.telerik.com/2008/xaml/presentation", "Telerik.Windows.Controls.Spreadsheet.Controls")]

namespace Telerik.Windows
{
    /// <summary>
    /// Setting Workbook is what drives this code: it builds a RadWorksheetEditor over the
    /// workbook's active worksheet, or none when either is null, and then raises
    /// ActiveSheetEditorChanged. The layer classes keep each pane's elements in lists, with a
    /// shared pool of spare ones.
    /// </summary>
    public class RadRoutedEventArgs : RoutedEventArgs
    {
    }
}

namespace Telerik.Windows.Controls
{
    public class RadSpreadsheet : Control
    {
        public static readonly DependencyProperty WorkbookProperty =
            DependencyProperty.Register("Workbook", typeof(Workbook), typeof(RadSpreadsheet), new PropertyMetadata(null, (d, e) => ((RadSpreadsheet)d).OnWorkbookChanged()));

        public Workbook Workbook
        {
            get => (Workbook)GetValue(WorkbookProperty);
            set => SetValue(WorkbookProperty, value);
        }

        public RadWorksheetEditor ActiveWorksheetEditor { get; private set; }

        public RadSheetEditorBase ActiveSheetEditor => ActiveWorksheetEditor;

        public WorksheetUILayersBuilder WorksheetUILayersBuilder { get; set; } = new WorksheetUILayersBuilder();

        public event EventHandler ActiveSheetEditorChanged;

        /// <summary>
        /// Never raised in this stub.
        /// </summary>
        public event EventHandler<MessageShowingEventArgs> MessageShowing;

        /// <summary>Printing needs the control's rendering, which the stand-in has not: nothing is printed.</summary>
        public void Print(PrintWhatSettings printWhatSettings, string description)
        {
        }

        private void OnWorkbookChanged()
        {
            // Only a change of Workbook rebuilds the editor, so switching the active worksheet
            // afterwards leaves the editor on the old sheet.
            ActiveWorksheetEditor = Workbook?.ActiveWorksheet == null ? null : new RadWorksheetEditor(Workbook.ActiveWorksheet);
            ActiveSheetEditorChanged?.Invoke(this, EventArgs.Empty);
        }
    }

    public class RadContextMenu : ItemsControl
    {
        public static readonly DependencyProperty ContextMenuProperty =
            DependencyProperty.RegisterAttached("ContextMenu", typeof(RadContextMenu), typeof(RadContextMenu));

        public static RadContextMenu GetContextMenu(DependencyObject element) => (RadContextMenu)element.GetValue(ContextMenuProperty);

        public static void SetContextMenu(DependencyObject element, RadContextMenu value) => element.SetValue(ContextMenuProperty, value);
    }

    public delegate void RadRoutedEventHandler(object sender, Telerik.Windows.RadRoutedEventArgs e);

    public class RadMenuItem : HeaderedItemsControl
    {
        public static readonly RoutedEvent ClickEvent =
            EventManager.RegisterRoutedEvent("Click", RoutingStrategy.Bubble, typeof(RadRoutedEventHandler), typeof(RadMenuItem));

        public event RadRoutedEventHandler Click
        {
            add => AddHandler(ClickEvent, value);
            remove => RemoveHandler(ClickEvent, value);
        }
    }
}

namespace Telerik.Windows.Controls.Spreadsheet.Controls
{
    public class RadSpreadsheetFormulaBar : Control
    {
        public static readonly DependencyProperty RadSpreadsheetProperty =
            DependencyProperty.Register("RadSpreadsheet", typeof(RadSpreadsheet), typeof(RadSpreadsheetFormulaBar));

        public RadSpreadsheet RadSpreadsheet
        {
            get => (RadSpreadsheet)GetValue(RadSpreadsheetProperty);
            set => SetValue(RadSpreadsheetProperty, value);
        }
    }
}

namespace Telerik.Windows.Controls.Spreadsheet
{
    public class MessageShowingEventArgs : EventArgs
    {
        public Dialogs.MessageBoxNotificationType NotificationType { get; set; }

        public bool IsHandled { get; set; }
    }

    public class PrintWhatSettings
    {
        public PrintWhatSettings(Telerik.Windows.Documents.Spreadsheet.FormatProviders.ExportWhat exportWhat, bool ignorePrintArea)
        {
            ExportWhat = exportWhat;
            IgnorePrintArea = ignorePrintArea;
        }

        public Telerik.Windows.Documents.Spreadsheet.FormatProviders.ExportWhat ExportWhat { get; }

        public bool IgnorePrintArea { get; }
    }

    public abstract class RadSheetEditorBase : Control
    {
        /// <summary>
        /// Never raised in this stub, so handlers never get the chance to cancel a command.
        /// </summary>
        public event EventHandler<Commands.UICommandExecutingEventArgs> UICommandExecuting;
    }
}

namespace Telerik.Windows.Controls.Spreadsheet.Dialogs
{
    public enum MessageBoxNotificationType
    {
        Information,
        Warning,
        Error,
        Confirm
    }
}

namespace Telerik.Windows.Controls.Spreadsheet.Commands
{
    public class UICommandExecutingEventArgs : EventArgs
    {
        public bool IsCanceled { get; private set; }

        public void Cancel() => IsCanceled = true;
    }
}

namespace Telerik.Windows.Controls.Spreadsheet.Worksheets
{
    public interface IRadWorksheetEditorPresenter
    {
        CellIndex GetCellIndexFromViewPoint(Point point);
    }

    public class RadWorksheetEditor : RadSheetEditorBase
    {
        public RadWorksheetEditor(Worksheet worksheet)
        {
            Worksheet = worksheet;
            Selection = new Selection(worksheet);
        }

        public Worksheet Worksheet { get; }

        public Selection Selection { get; }

        public IRadWorksheetEditorPresenter ActivePresenter { get; set; }

        public Size ScaleFactor { get; set; } = new Size(1, 1);

        /// <summary>
        /// Does nothing in this stub.
        /// </summary>
        public void InvalidatePresenterLayout()
        {
        }
    }

    public class Selection
    {
        private readonly Worksheet worksheet;

        public Selection(Worksheet worksheet)
        {
            this.worksheet = worksheet;
        }

        public CellSelection ActiveCell => worksheet.Cells[worksheet.ViewState.SelectionState.ActiveCellIndex];

        public event EventHandler SelectionChanged;
    }
}

namespace Telerik.Windows.Controls.Spreadsheet.Layers
{
    public class UILayerStack<T> : IEnumerable<T>
    {
        private readonly LinkedList<T> layers = new LinkedList<T>();

        public void AddLast(T layer) => layers.AddLast(layer);

        public IEnumerator<T> GetEnumerator() => layers.GetEnumerator();

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UIUpdateContext
    {
    }

    public enum ViewportPaneType
    {
        Scrollable,
        HorizontalScrollable,
        VerticalScrollable,
        Fixed
    }
}

namespace Telerik.Windows.Controls.Spreadsheet.Worksheets.Layers
{
    using Telerik.Windows.Controls.Spreadsheet.Layers;
    using Telerik.Windows.Documents.Spreadsheet.Layout;

    public class WorksheetUILayersBuilder
    {
        /// <summary>
        /// Adds no layers in this stub, so the stack holds only the layers that an override adds
        /// itself.
        /// </summary>
        public virtual void BuildUILayers(UILayerStack<WorksheetUILayerBase> uiLayers)
        {
        }
    }

    public class ViewportPane
    {
        public ViewportPaneType ViewportPaneType { get; set; }

        public CellRange VisibleRange { get; set; }
    }

    public class SheetViewport
    {
        public IEnumerable<ViewportPane> ViewportPanes { get; set; } = new List<ViewportPane>();
    }

    public abstract class WorksheetUIUpdateContextBase : UIUpdateContext
    {
        public SheetViewport SheetViewport { get; set; } = new SheetViewport();

        public abstract CellLayoutBox GetVisibleCellBox(CellIndex cellIndex);
    }

    /// <summary>A layer of UI elements over the sheet, one list a pane, with a pool of spare elements.</summary>
    public abstract class WorksheetUILayerBase
    {
        private readonly Dictionary<ViewportPaneType, List<UIElement>> added = new Dictionary<ViewportPaneType, List<UIElement>>();
        private readonly List<UIElement> pool = new List<UIElement>();

        public abstract string Name { get; }

        public virtual void UpdateUIOverride(WorksheetUIUpdateContextBase updateContext)
        {
        }

        protected virtual void TranslateAndScale(UIUpdateContext updateContext)
        {
        }

        /// <summary>
        /// In this stub, the point here and the value below come back unchanged, whatever the pane,
        /// scroll or zoom.
        /// </summary>
        protected Point TranslateAndScale(Point point, ViewportPaneType paneType, WorksheetUIUpdateContextBase updateContext) => point;

        protected double Scale(double value, WorksheetUIUpdateContextBase updateContext) => value;

        public virtual void Clear()
        {
            foreach (List<UIElement> elements in added.Values) elements.Clear();
        }

        protected T GetElementFromPool<T>(ViewportPaneType paneType) where T : UIElement, new()
        {
            T element = pool.Find(candidate => candidate is T) as T ?? new T();
            pool.Remove(element);
            if (!added.TryGetValue(paneType, out List<UIElement> elements)) added[paneType] = elements = new List<UIElement>();
            elements.Add(element);
            return element;
        }

        protected IEnumerable<UIElement> GetAddedUIElements(ViewportPaneType paneType) =>
            added.TryGetValue(paneType, out List<UIElement> elements) ? elements : new List<UIElement>();

        protected void AddElementToPool(UIElement element)
        {
            foreach (List<UIElement> elements in added.Values) elements.Remove(element);
            pool.Add(element);
        }
    }
}
