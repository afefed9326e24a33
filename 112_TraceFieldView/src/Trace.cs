/*
 * View model for one trace field: its name, prompt message, value settings and selectable value
 * options, all notifying on change for binding. Mandatory and skip state are kept in step:
 * IsMandatory mirrors into ValueSettings and forces ExecutionRequired on, and both setters pick
 * the skip checkbox tooltip from the resulting pair. Name changes make the main window's accept
 * command re-check whether it can run.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using PcDmisShared.Commands;
using PcDmisShared.Properties;

using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows;
using TraceFieldView.Services;
using TraceFieldView.Views.MainView;

namespace TraceFieldView
{
  public class Trace : NotifyPropertyViewModel
  {
    public Trace()
    {
      // ValueSettings must exist before the next lines, because the IsMandatory accessors and the
      // default option's Value setter both read it.
      ValueSettings = new TraceValueSettings();
      IsMandatory = false;
      ValidationRequired = true;
      // The default option gets this trace as Parent, so its Value follows the trace's upper-case
      // setting; the list then starts holding only this option.
      DefaultOption = new TraceValueOption { Value = Resources.DefaultValue, Parent = this, IsDefault = true};
      ValueOptions = new ObservableCollection<TraceValueOption>() { DefaultOption };
      DataSource = DataSourceEnum.None;
      ValueIsFromVariable = false;
    }

    public string Message
    {
      get { return Get<string>(nameof(Message)); }
      set
      {
        // Stored trimmed, so "  Probe " is kept as "Probe".
        Set(value.Trim(), nameof(Message));
      }
    }

    public string Name
    {
      get { return Get<string>(nameof(Name)); }
      set
      {
        // The accept button needs a non-empty name, so it is re-evaluated when the stored value
        // changes.
        if (Set(value.Trim(), nameof(Name)))
        {
          TraceFieldViewService.Instance.MainViewModel?.AcceptCommand?.RaiseCanExecuteChanged();
        }
      }
    }

    public TraceValueSettings ValueSettings
    {
      get { return Get<TraceValueSettings>(nameof(ValueSettings)); }
      set
      {
        Set(value, nameof( ValueSettings));
      }
    }

    public TraceValueOption DefaultOption
    {
      get { return Get<TraceValueOption>(nameof(DefaultOption)); }
      set
      {
        Set(value, nameof(DefaultOption));
      }
    }

    public String TextDefaultValue { get; set; }

    public ObservableCollection<TraceValueOption> ValueOptions { get; set; }

    public bool ValidationRequired
    {
      get { return Get<bool>(nameof(ValidationRequired)); }
      set
      {
        Set(value, nameof(ValidationRequired));
      }
    }

    public bool ExecutionRequired
    {
      get { return Get<bool>(nameof(ExecutionRequired)); }

      set
      {
        // A mandatory trace cannot be skipped: a request to set false is turned into true.
        if (ValueSettings.IsMandatory && value == false)
        {
          value = true;
        }

        if (Set(value, nameof(ExecutionRequired)))
        {
          // Mandatory gives CanNotSkip; otherwise true gives NotSkip and false gives Skip.
          if (ValueSettings.IsMandatory)
          {
            SkipCheckBoxToolTip = Resources.CanNotSkip;
          }
          else
          {
            SkipCheckBoxToolTip = value ? Resources.NotSkip : Resources.Skip;
          }

          RaisePropertyChanged("DefaultOption");
        }
      }
    }

    public bool IsMandatory
    {
      // Reads from ValueSettings, while the setter's change check compares against the value last
      // stored through this property.
      get { return ValueSettings.IsMandatory; }
      set
      {
        if (Set(value, nameof(IsMandatory)))
        {
          // ValueSettings is updated before ExecutionRequired is forced on, so that setter already
          // sees the trace as mandatory.
          ValueSettings.IsMandatory = value;
          if (value)
          {
            ExecutionRequired = true;
            SkipCheckBoxToolTip = Resources.CanNotSkip;
          }
          else
          {
            if (ExecutionRequired)
            {
              SkipCheckBoxToolTip = Resources.NotSkip;
            }
            else
            {
              SkipCheckBoxToolTip = Resources.Skip;
            }
          }
        }
      }
    }

    public string SkipCheckBoxToolTip
    {
      get { return Get<string>(nameof(SkipCheckBoxToolTip)); }
      set { Set(value, nameof(SkipCheckBoxToolTip)); }
    }


    public bool ValueIsFromVariable
    {
      get { return Get<bool>(nameof(ValueIsFromVariable)); }
      set
      {
        Set(value, nameof(ValueIsFromVariable));
      }
    }

    /// <summary>
    /// These plain auto-properties raise no change notification.
    /// </summary>
    public string FilePath { get; set; }

    public bool ReadFileBeforeExecution { get; set; }

    public ObservableCollection<string> NodeDisplayItems { get; set; }

    public ObservableCollection<string> NodeValue { get; set; }

    /// <summary>
    /// Data source
    /// </summary>
    public DataSourceEnum DataSource { get; set; }

    /// <summary>
    /// Indicates whether the Trace name is valid
    /// </summary>
    public bool NameIsValid { get; set; } = false;

  }
}
