/*
 * State behind the trace editor window: the current trace and trace list, the data-source
 * selection, display flags and the editor's commands. Commands arrive as interfaces and are wired
 * to this model in the constructor; setters that change the accept button's conditions ask it to
 * re-check. Display flags and data-source changes are forwarded as callbacks through the shared
 * TraceFieldViewService, and the selected index and current data source update each other.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using PcDmisShared.Properties;

using System.Collections.ObjectModel;
using TraceFieldView.Services;
using TraceFieldView.Views.MainView.Commands;
using TraceFieldView.Views.PreviewWindow;
using TraceFieldView.Views.TraceValuleSettingsWindow;

namespace TraceFieldView.Views.MainView
{
  public class MainViewModel : NotifyPropertyViewModel
  {
    /// <summary>
    /// MainView assigns MainWindow and the settings command stores its view model here; as fields
    /// they raise no change notification.
    /// </summary>
    public PreviewWindow.PreviewWindow PreviewWindow;
    public TraceValuleSettingsViewModel ValueSettingsViewModel;
    public MainView MainWindow;

    public MainViewModel(IPreviewExecutionCommand iPreviewExecutionCommand,
                         IAddValueOptionCommand iAddValueOptionCommand,
                         IDeleteValueOptionCommand iDeleteValueOptionCommand,
                         ISetValueOptionAsDefaultCommand iSetValueOptionAsDefaultCommand,
                         IAcceptCommand iAcceptCommand,
                         IValueSettingsWindowCommand iValueSettingsWindowCommand)
    {
      // Commands are wired before CurrentTrace is assigned, so the CurrentTrace setter finds
      // AcceptCommand already present.
      this.PreviewExecutionCommand = iPreviewExecutionCommand.Wire(this);
      this.AddValueOptionCommand = iAddValueOptionCommand.Wire(this);
      this.DeleteValueOptionCommand = iDeleteValueOptionCommand.Wire(this);
      this.SetValueOptionAsDefaultCommand = iSetValueOptionAsDefaultCommand.Wire(this);
      this.AcceptCommand = iAcceptCommand.Wire(this);
      this.GoToValueSettingsWindowCommand = iValueSettingsWindowCommand.Wire(this);

      // The trace's initial option list is replaced by an empty one.
      CurrentTrace = new Trace { Name = Resources.NewTrace, Message = Resources.NewTrace, ValueOptions = new ObservableCollection<TraceValueOption>() };
      Traces = new ObservableCollection<Trace>() { CurrentTrace };
    }

    /// <summary>
    /// Leaves every command null, which the null-conditional calls below allow for.
    /// </summary>
    public MainViewModel()
    {
    }

    public bool DisplayDuringExecution
    {
      get { return Get<bool>(nameof(DisplayDuringExecution)); }
      set
      {
        if (Set(value, nameof(DisplayDuringExecution)))
        {
          // Forwarded through the service's RaiseEvent only when the stored value changes.
          TraceFieldViewService.Instance.RaiseEvent(() => { TraceFieldViewService.Instance.OnDisplayDuringExecutionChanged?.Invoke(this.DisplayDuringExecution); });
        }
      }
    }

    public bool DisplayOnReport
    {
      get { return Get<bool>(nameof(DisplayOnReport)); }
      set
      {
        if (Set(value, nameof(DisplayOnReport)))
        {
          TraceFieldViewService.Instance.RaiseEvent(() => { TraceFieldViewService.Instance.OnDisplayOnReportChanged?.Invoke(this.DisplayOnReport); });
        }
      }
    }

    public Trace CurrentTrace
    {
      get { return Get<Trace>(nameof(CurrentTrace)); }
      set
      {
        if (Set(value, nameof(CurrentTrace)))
        {
          AcceptCommand?.RaiseCanExecuteChanged();
        }
      }
    }

    public ObservableCollection<Trace> Traces
    {
      get { return Get<ObservableCollection<Trace>>(nameof(Traces)); }
      set { Set(value, nameof(Traces)); }
    }

    public int DataSourceSelectedIndex
    {
      get { return Get<int>(nameof(DataSourceSelectedIndex)); }
      set 
      {
        if (Set(value, nameof(DataSourceSelectedIndex)))
        {
          // The index is cast straight to DataSourceEnum, so list position must equal the enum
          // value.
          CurrentDataSource = (DataSourceEnum)value;
        }
      }
    }

    public enum TraceNameControlTypeEnum
    {
      TextBoxType,
      ComboBoxType
    }

    public TraceNameControlTypeEnum TraceNameControlType
    {
      get { return Get<TraceNameControlTypeEnum>(nameof(TraceNameControlType)) ; }
      set { Set(value, nameof(TraceNameControlType)); }
    }

    public ObservableCollection<DataSourceEnum> DataSources
    {
      get { return Get<ObservableCollection<DataSourceEnum>>(nameof(DataSources)); }
      set { Set(value, nameof(DataSources)); }
    }

    public DataSourceEnum CurrentDataSource
    {
      get { return (DataSourceEnum)DataSourceSelectedIndex; }
      set
      {
        // Side effects run once: selecting index 2 stores 2 and calls this setter; the index Set
        // then reports no change, this Set stores the new source, and the lines below run.
        // Assigning this property directly nests the same sequence inside the index setter, and
        // the outer Set then finds nothing left to change.
        DataSourceSelectedIndex = (int)value;
        if(Set(value, nameof(CurrentDataSource)))
        {
          // Index 0 shows a free-text name box; any higher index shows a combo box.
          TraceNameControlType = DataSourceSelectedIndex > 0 ? TraceNameControlTypeEnum.ComboBoxType : TraceNameControlTypeEnum.TextBoxType;
          TraceFieldViewService.Instance.RaiseEvent(() => { TraceFieldViewService.Instance.OnCurrentDataSourceChanged?.Invoke((int)CurrentDataSource); });
          AcceptCommand?.RaiseCanExecuteChanged();
        }
      }
    }

    public IRelayCommand PreviewExecutionCommand { get; set; }

    public IRelayCommand AddValueOptionCommand { get; set; }

    public IRelayCommand DeleteValueOptionCommand { get; set; }

    public IRelayCommand SetValueOptionAsDefaultCommand { get; set; }

    public IRelayCommand AcceptCommand { get; set; }

    public IRelayCommand GoToValueSettingsWindowCommand { get; set; }
  }
}
