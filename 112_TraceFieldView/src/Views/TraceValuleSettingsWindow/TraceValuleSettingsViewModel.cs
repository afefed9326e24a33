/*
 * View model of the value settings dialog. It edits a private copy of the current trace's
 * settings, filled through CopySettingsFrom, so nothing reaches the trace until the dialog's
 * accept command copies it back. It also builds the list of offered value types, which depends on
 * whether settings are editable.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Collections.ObjectModel;
using System.Linq;
using System;
using TraceFieldView.Views.MainView;
using TraceFieldView.Views.TraceValuleSettingsWindow.Commands;

namespace TraceFieldView.Views.TraceValuleSettingsWindow
{
  public class TraceValuleSettingsViewModel : NotifyPropertyViewModel
  {
    public MainViewModel ParentViewModel;

    public TraceValuleSettingsViewModel(IAcceptCommand iAcceptCommand, MainViewModel viewmodel)
    {
      ParentViewModel = viewmodel;

      // With no parent model this compares null with Qdas and yields true.
      SettingsEditable = viewmodel?.CurrentDataSource != DataSourceEnum.Qdas;

      var valueTypesSource = Enum.GetValues(typeof(TraceValueSettings.ValueTypeEnum)).Cast<TraceValueSettings.ValueTypeEnum>().ToList();
      ValueTypesCollection = new ObservableCollection<TraceValueSettings.ValueTypeEnum>();
      foreach (var item in valueTypesSource)
      {
        // SpecialCoding is left out only when settings are editable, so it is offered for a Qdas
        // source.
        if ((SettingsEditable && item == TraceValueSettings.ValueTypeEnum.SpecialCoding) == false)
        {
          ValueTypesCollection.Add(item);
        }
      }
      AcceptCommand = iAcceptCommand.Wire(this);

      if (viewmodel != null)
      {
        // If the parent has no current trace, a null source is passed and the copy keeps its
        // defaults.
        InitializeValueSettings(viewmodel.CurrentTrace?.ValueSettings);
      }
      else
      {
        TraceValueSettings valueSettings = new TraceValueSettings();
        InitializeValueSettings(valueSettings);
      }
    }

    public TraceValuleSettingsViewModel()
    {
    }

    public void InitializeValueSettings(TraceValueSettings settings)
    {
      // Reuses an existing settings object, so repeated calls overwrite the same instance bindings
      // already hold.
      if(ValueSettings == null)
      {
        ValueSettings = new TraceValueSettings();
      }

      ValueSettings.CopySettingsFrom(settings);
    }

    public TraceValueSettings ValueSettings
    {
      get { return Get<TraceValueSettings>(nameof(ValueSettings)); }
      set { Set(value, nameof(ValueSettings)); }
    }

    public bool SettingsEditable
    {
      get { return Get<bool>(nameof(SettingsEditable)); }
      set { Set(value, nameof(SettingsEditable)); }
    }
    public ObservableCollection<TraceValueSettings.ValueTypeEnum> ValueTypesCollection
    {
      get { return Get<ObservableCollection<TraceValueSettings.ValueTypeEnum>>(nameof(ValueTypesCollection)); }
      set { Set(value, nameof(ValueTypesCollection)); }
    }

    public IRelayCommand AcceptCommand { get; set; }
  }
}
