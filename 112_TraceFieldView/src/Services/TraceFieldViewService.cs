/*
 * Gives the caller a single shared entry point for reading and writing the trace-field dialog's
 * MainViewModel: the trace list, the current trace, its value options and value settings, the data
 * source and the display flags. MainViewModel is assigned only when GetMainWindow builds the view,
 * so every accessor depends on that having run first. Setters for dialog-level state run inside
 * UpdateDialogWithRaisingEvent, which closes the IsRaiseEventNeeded gate while the change is
 * applied. As a result, any RaiseEvent call made during that change does nothing. The Action
 * properties are callbacks the caller assigns so it can be told about changes.
 */
using System;
using System.Collections.ObjectModel;
using System.Windows;
using TraceFieldView.Views.MainView;
using TraceFieldView.Views.MainView.Commands;
using PcDmisShared;


namespace TraceFieldView.Services
{
    public class TraceFieldViewService : BaseManagedViewService
    {
        /// <summary>
        /// Null until GetMainWindow runs, and replaced each time it runs.
        /// </summary>
        public MainViewModel MainViewModel { get; private set; }

        /// <summary>
        /// The gate read by RaiseEvent. It starts false, so RaiseEvent does nothing until some
        /// UpdateDialogWithRaisingEvent call has finished and reopened it.
        /// </summary>
        public bool IsRaiseEventNeeded { get; set; }


        /// <summary>
        /// Created once, when the type is first used; all callers share this instance.
        /// </summary>
        public static TraceFieldViewService Instance { get; } = new TraceFieldViewService();

        /// <summary>
        /// The delegate assigned to this property will be invoked when Mtd is switching to another mode and
        /// then current Trace should be sent back to PCD.
        /// </summary>
        public Action<bool> OnDisplayDuringExecutionChanged { get; set; }
        /// <summary>
        /// The delegate assigned to this property will be invoked when user changes current data source switch back to PCD.
        /// </summary>
        public Action<int> OnCurrentDataSourceChanged { get; set; }

        /// <summary>
        /// The delegate is invoked upon any insert (e.g. Name, Message, Enum Type), so that the Java GUI has no "save" function.
        /// </summary>
        public Action DialogOkEvent { get; set; }

        /// <summary>
        /// The delegate assigned to this property will be invoked when user changes the display on report switch.
        /// </summary>
        public Action<bool> OnDisplayOnReportChanged { get; set; }

        /// <summary>
        /// Runs the callback only while the gate is open; a null action is ignored.
        /// </summary>
        public void RaiseEvent(Action action)
        {
            if (!IsRaiseEventNeeded)
                return;

            action?.Invoke();
        }
        /// <summary>
        /// The index is not range-checked, so an index outside Traces throws from the collection
        /// indexer.
        /// </summary>
        public void SetCurrentTraceToIndex(int index)
        {
            UpdateDialogWithRaisingEvent(delegate() { MainViewModel.CurrentTrace = MainViewModel.Traces[index]; });
        }
        public void SetCurrentTraceName(string traceName)
        {
            UpdateDialogWithRaisingEvent(delegate ()
            {
                if (MainViewModel.CurrentTrace != null)
                {
                    MainViewModel.CurrentTrace.Name = traceName;
                }
            });
        }
        public string GetCurrentTraceName()
        {
            if (MainViewModel.CurrentTrace != null)
            {
                return MainViewModel.CurrentTrace.Name;
            }
            return string.Empty;
        }

        /// <summary>
        /// Only 0 and 1 are accepted, cast directly onto DataSourceEnum; any other number is
        /// silently ignored.
        /// </summary>
        public void SetCurrentDataSource(int dataSource)
        {
            if (dataSource < 0 || dataSource > 1)
            {
                return;
            }
            UpdateDialogWithRaisingEvent(
                delegate () { MainViewModel.CurrentDataSource = (DataSourceEnum)dataSource; });
        }
        public int GetCurrentDataSource()
        {
            return (int)MainViewModel.CurrentDataSource;
        }

        /// <summary>
        /// Clears IsDefault on each option it passes and stops at the first option whose Value
        /// equals traceValue, flagging that one and making it DefaultOption. If nothing matches,
        /// every option ends up cleared. Unless the data source is Qdas, a new flagged option with
        /// that value is then appended and made the default. Under Qdas the trace is left with no
        /// default.
        /// </summary>
        public void SetCurrentTraceDefaultValueOption(string traceValue)
        {
            if (MainViewModel.CurrentTrace == null)
            {
                return;
            }
            // Set the Old Value of DefalutOption.IsDefault to False;
            foreach (TraceValueOption value in MainViewModel.CurrentTrace.ValueOptions)
            {
                value.IsDefault = false;
                if (traceValue == value.Value)
                {
                    value.IsDefault = true;
                    MainViewModel.CurrentTrace.DefaultOption = value;
                    return; //  work done, return
                }
            }
            // If code reaches here, it means it's not in the list, we have to add it to the value list.
            if (MainViewModel.CurrentDataSource != DataSourceEnum.Qdas)
            {
                TraceValueOption newValueOption = new TraceValueOption { IsDefault = true, Value = traceValue, Parent = MainViewModel.CurrentTrace };
                MainViewModel.CurrentTrace.ValueOptions.Add(newValueOption);
                MainViewModel.CurrentTrace.DefaultOption = newValueOption;
            }
        }

        /// <summary>
        /// Returns the first option flagged IsDefault, otherwise the first option's value,
        /// otherwise an empty string.
        /// </summary>
        public string GetCurrentTraceDefaultValue()
        {
            if (MainViewModel.CurrentTrace == null)
            {
                return string.Empty;
            }
            foreach (TraceValueOption valueOption in MainViewModel.CurrentTrace.ValueOptions)
            {
                if (valueOption.IsDefault)
                {
                    return valueOption.Value;
                }
            }
            if (MainViewModel.CurrentTrace.ValueOptions != null && MainViewModel.CurrentTrace.ValueOptions.Count > 0)
            {
                return MainViewModel.CurrentTrace.ValueOptions[0].Value;
            }
            return string.Empty;
        }

        public void SetDisplayDuringExecution(bool display)
        {
            UpdateDialogWithRaisingEvent(delegate () { MainViewModel.DisplayDuringExecution = display; });
        }
        public bool GetDisplayDuringExecution()
        {
            return MainViewModel.DisplayDuringExecution;
        }

        public void SetDisplayMessage(string displayMessage)
        {
            UpdateDialogWithRaisingEvent(delegate ()
            {
                if (MainViewModel.CurrentTrace != null)
                {
                    MainViewModel.CurrentTrace.Message = displayMessage;
                }
            });
        }
        /// <summary>
        /// A message that trims to empty falls back to the trace name. For example, Message "  "
        /// with Name "Part" returns "Part".
        /// </summary>
        public string GetDisplayMessage()
        {
            if (MainViewModel.CurrentTrace == null)
            {
                return string.Empty;
            }

            //Defaults to the trace's name
            string display = MainViewModel.CurrentTrace.Message.Trim();

            if (string.IsNullOrEmpty(display))
            {
                return GetCurrentTraceName();
            }

            return display;
        }

        /// <summary>
        /// Copies into the existing settings object rather than replacing it, so bindings to that
        /// object keep working.
        /// </summary>
        public void SetCurrentTraceValueSettings(TraceValueSettings properties)
        {
            // Do not create new instance, as Binding will fail
            MainViewModel.CurrentTrace?.ValueSettings.CopySettingsFrom(properties);
        }

        public TraceValueSettings GetCurrentTraceValueSettings()
        {
            return MainViewModel.CurrentTrace?.ValueSettings;
        }

        public void SetCurrentTraceValueMaxLength(int value)
        {
            if (MainViewModel.CurrentTrace != null)
            {
                MainViewModel.CurrentTrace.ValueSettings.MaxLength = value;
            }
        }
        /// <summary>
        /// Falls back to 255 when there is no current trace, the same upper bound
        /// IsCharacterLengthRangeSettingBetween enforces.
        /// </summary>
        public int GetCurrentTraceValueMaxLength()
        {
            if (MainViewModel.CurrentTrace != null)
            {
                return MainViewModel.CurrentTrace.ValueSettings.MaxLength;
            }
            return 255;
        }

        /// <summary>
        /// Only 1 through 5 are cast onto ValueTypeEnum; other numbers are ignored.
        /// </summary>
        public void SetCurrentTraceValueType(int value)
        {
            if (value < 1 || value > 5)
            {
                return;
            }
            if (MainViewModel.CurrentTrace != null)
            {
                MainViewModel.CurrentTrace.ValueSettings.ValueType = (TraceValueSettings.ValueTypeEnum)value;
            }
        }
        /// <summary>
        /// Requires a current trace, unlike the neighbouring getters.
        /// </summary>
        public int GetCurrentTraceValueType()
        {
            return (int)MainViewModel.CurrentTrace.ValueSettings.ValueType;
        }

        public void SetCurrentTraceUpperCaseOnly(bool value)
        {
            if (MainViewModel.CurrentTrace != null)
            {
                MainViewModel.CurrentTrace.ValueSettings.UpperCaseOnly = value;
            }
        }
        public bool GetCurrentTraceUpperCaseOnly()
        {
            return MainViewModel.CurrentTrace != null && MainViewModel.CurrentTrace.ValueSettings.UpperCaseOnly;
        }

        /// <summary>
        /// The new option is not flagged as default and DefaultOption is left unchanged.
        /// </summary>
        public void AddValueOptionIntoCurrentTrace(string option)
        {
            if (MainViewModel.CurrentTrace == null)
            {
                return;
            }

            MainViewModel.CurrentTrace.ValueOptions.Add(new TraceValueOption
            {
                Parent = MainViewModel.CurrentTrace,
                Value = option
            });
        }
        /// <summary>
        /// Does not range-check index against ValueOptions.
        /// </summary>
        public string GetValueOptionFromCurrentTraceAt(int index)
        {
            if (MainViewModel.CurrentTrace != null)
            {
                return MainViewModel.CurrentTrace.ValueOptions[index].Value;
            }
            return string.Empty;
        }
        public int GetCurrentTraceValueOptionsCount()
        {
            if (MainViewModel.CurrentTrace != null)
            {
                return MainViewModel.CurrentTrace.ValueOptions.Count;
            }
            return 0;
        }

        /// <summary>
        /// Works on Traces by position, not on the current trace, and also drops the DefaultOption
        /// reference.
        /// </summary>
        public void ClearValueOptionsAtTrace(int index)
        {
            MainViewModel.Traces[index].ValueOptions.Clear();
            MainViewModel.Traces[index].DefaultOption = null;
        }
        /// <summary>
        /// Indexes at or past the end are ignored. An empty option list first gets an empty-value
        /// option, so there is always a first option to flag.
        /// </summary>
        public void SetFirstValueOptionAsDefaultForTrace(int index)
        {
            if (index >= MainViewModel.Traces.Count)
            {
                return;
            }
            if (MainViewModel.Traces[index].ValueOptions.Count == 0)
            {
                TraceValueOption option = new TraceValueOption { IsDefault = true, Value = "", Parent = MainViewModel.Traces[index] };
                MainViewModel.Traces[index].ValueOptions.Add(option);
            }
            MainViewModel.Traces[index].ValueOptions[0].IsDefault = true;
            MainViewModel.Traces[index].DefaultOption = MainViewModel.Traces[index].ValueOptions[0];
        }


        /// <summary>
        /// The settings object is stored by reference, not copied, and its IsMandatory is copied
        /// onto the trace; null settings throws. The return value is the new trace's position in
        /// Traces.
        /// </summary>
        public int InsertATrace(string traveName, string displayMessage, TraceValueSettings settings, DataSourceEnum dataSource)
        {
            Trace trace = new Trace { Name = traveName, Message = displayMessage, ValueSettings = settings, IsMandatory = settings.IsMandatory, DataSource = dataSource };
            MainViewModel.Traces.Add(trace);

            return MainViewModel.Traces.IndexOf(trace);
        }
        /// <summary>
        /// An index at or past the end is silently ignored; the added option is not a default.
        /// </summary>
        public void InsertValueOptionIntoTraceAt(int index, string valueOption)
        {
            if (MainViewModel.Traces.Count > index)
            {
                Trace trace = MainViewModel.Traces[index];
                trace?.ValueOptions.Add(new TraceValueOption { Value = valueOption, Parent = trace });
            }
        }

        /// <summary>
        /// Requires a current trace. Its value type is set to TypeNone and each option value is
        /// overwritten with "0" before the whole trace list is emptied.
        /// </summary>
        public void ClearTraces()
        {
            MainViewModel.CurrentTrace.ValueSettings.ValueType = TraceValueSettings.ValueTypeEnum.TypeNone;
            foreach (TraceValueOption option in MainViewModel.CurrentTrace.ValueOptions)
            {
                option.Value = "0";
            }

            MainViewModel.Traces.Clear();
        }

        /// <summary>
        /// When Qdas is valid, both None and Qdas are offered and the selected index is left as it
        /// was. Otherwise only None is offered and the selection is reset to -1, meaning none.
        /// </summary>
        public void UpdateDataSources(bool qdasDataSourceValid)
        {
            if (qdasDataSourceValid)
            {
                MainViewModel.DataSources = new ObservableCollection<DataSourceEnum> { DataSourceEnum.None, DataSourceEnum.Qdas };
                return;
            }

            MainViewModel.DataSources = new ObservableCollection<DataSourceEnum>
            {
                DataSourceEnum.None
            };

            MainViewModel.DataSourceSelectedIndex = -1;
        }

        /// <summary>
        /// Makes a fresh "New Trace" with no value options the current trace and appends it to
        /// Traces, creating the list if needed. ValueSettings is not set here and keeps whatever
        /// Trace provides by default.
        /// </summary>
        public void CreateADefaultCurrentTrace()
        {
            MainViewModel.CurrentTrace = new Trace
            {
                Name = "New Trace",
                Message = "New Trace",
                ValueOptions = new ObservableCollection<TraceValueOption>(),
                DataSource = DataSourceEnum.None
            };

            if (MainViewModel.Traces == null)
            {
                MainViewModel.Traces = new ObservableCollection<Trace>();
            }

            MainViewModel.Traces.Add(MainViewModel.CurrentTrace);
        }
        
        public void SetValueIsFromVariable(bool valueIsFromVariable)
        {
            if(MainViewModel.CurrentTrace != null)
            {
                MainViewModel.CurrentTrace.ValueIsFromVariable = valueIsFromVariable;
            }
        }

        public bool GetDisplayOnReport()
        {
            return MainViewModel.DisplayOnReport;
        }

        public void SetDisplayOnReport(bool display)
        {
            UpdateDialogWithRaisingEvent(delegate () { MainViewModel.DisplayOnReport = display; });
        }

        /// <summary>
        /// Always leaves the gate open afterwards, whatever it was before the call.
        /// </summary>
        private void UpdateDialogWithRaisingEvent(Action action)
        {
            IsRaiseEventNeeded = false;

            action();

            IsRaiseEventNeeded = true;
        }

        #region ----------------- Virtual Functions -------------
        /// <summary>
        /// The dialog is shown without blocking the caller.
        /// </summary>
        protected override bool IsModalDialog()
        {
            return false;
        }
        /// <summary>
        /// Assigns MainViewModel here, wiring in one instance of each command, and returns the view
        /// bound to it.
        /// </summary>
        protected override Window GetMainWindow(bool i_IsEditMode)
        {
            MainViewModel = new MainViewModel(
                new PreviewExecutionCommand(),
                new AddValueOptionCommand(),
                new DeleteValueOptionCommand(),
                new SetValueOptionAsDefaultCommand(),
                new AcceptCommand(),
                new GotoValueSettingsWindowCommand());
            
            return new Views.MainView.MainView(MainViewModel);
        }

        #endregion ----------- Virtual Functions -------------
    }
}
