/*
 * Drives two singletons: TraceFieldViewService, whose view model is replaced through reflection,
 * and TraceFieldExecutionService with an ExecutionViewModel. The tests check what the service
 * setters store in the view model and what the editor's commands change. The services are shared
 * instances, so each test injects a new model first; handlers assigned to a service stay on it
 * after the test ends.
 */
using System.Collections.Generic;
using System.Linq;
using TraceFieldExecution.Services;
using TraceFieldView.Services;
using TraceFieldView.Views.ExecutionWindow;
using TraceFieldView.Views.MainView;
using TraceFieldView.Views.MainView.Commands;
using Xunit;

namespace TraceFieldView.Tests
{
    /// <summary>
    /// The host edits a trace field through the editor's service and prompts for its value at run time. The windows
    /// (WPF) are not opened: each service gets the view model that its GetMainWindow makes.
    /// </summary>
    public class TraceFieldTests
    {
        private static MainViewModel EditorModel()
        {
            // The six commands are built directly and passed to the editor model in this order.
            var model = new MainViewModel(new PreviewExecutionCommand(), new AddValueOptionCommand(), new DeleteValueOptionCommand(),
                new SetValueOptionAsDefaultCommand(), new AcceptCommand(), new GotoValueSettingsWindowCommand());
            // The model is placed on the singleton through reflection, so every service call below
            // reads and writes this model.
            typeof(TraceFieldViewService).GetProperty(nameof(TraceFieldViewService.MainViewModel)).SetValue(TraceFieldViewService.Instance, model);
            return model;
        }

        [Fact]
        public void HostSetsATrace_TheUserEditsItsOptions_AndTheHostReadsThemBack()
        {
            var service = TraceFieldViewService.Instance;
            var model = EditorModel();
            var echoes = new List<string>();
            // The handler records each data-source change reported by the service, which shows
            // which changes reach it.
            service.OnCurrentDataSourceChanged = source => echoes.Add("source " + source);

            service.SetCurrentDataSource(0);
            // The name is trimmed: "  OPERATOR " is stored as "OPERATOR".
            service.SetCurrentTraceName("  OPERATOR ");
            // A blank display message falls back to the trace name, as the check below shows.
            service.SetDisplayMessage("   ");
            service.SetCurrentTraceUpperCaseOnly(true);
            service.SetCurrentTraceValueType(4);
            service.SetCurrentTraceDefaultValueOption("SHIFT A");
            // Upper-case-only is on, so "shift b" is stored as "SHIFT B"; the default set above
            // becomes the first option.
            service.AddValueOptionIntoCurrentTrace("shift b");
            Assert.Equal("OPERATOR", service.GetCurrentTraceName());
            Assert.Equal("OPERATOR", service.GetDisplayMessage());
            Assert.Equal(new[] { "SHIFT A", "SHIFT B" }, model.CurrentTrace.ValueOptions.Select(o => o.Value));
            Assert.Equal("SHIFT A", service.GetCurrentTraceDefaultValue());
            // Setting the data source through the service does not call the handler.
            Assert.Empty(echoes);

            var second = model.CurrentTrace.ValueOptions[1];
            model.SetValueOptionAsDefaultCommand.Execute(second);
            Assert.Equal("SHIFT B", service.GetCurrentTraceDefaultValue());
            // Deleting the default "SHIFT B" makes the remaining "SHIFT A" the default again.
            model.DeleteValueOptionCommand.Execute(second);
            Assert.Equal("SHIFT A", service.GetCurrentTraceDefaultValue());
            // The new option gets the value "NEWVALUE" at index 1, so after one deletion and one
            // addition there are still two options.
            model.AddValueOptionCommand.Execute(model.CurrentTrace);
            Assert.Equal("NEWVALUE", service.GetValueOptionFromCurrentTraceAt(1));
            Assert.Equal(2, service.GetCurrentTraceValueOptionsCount());

            // A change made on the model does call the handler with index 1, and the trace name
            // control becomes a combo box.
            model.DataSourceSelectedIndex = 1;
            Assert.Equal(new[] { "source 1" }, echoes);
            Assert.Equal(MainViewModel.TraceNameControlTypeEnum.ComboBoxType, model.TraceNameControlType);
        }

        [Fact]
        public void DeletingTheOnlyOption_WhichIsTheDefault_LeavesNoOptions()
        {
            var service = TraceFieldViewService.Instance;
            var model = EditorModel();
            service.SetCurrentTraceDefaultValueOption("SHIFT A");
            Assert.Equal(1, service.GetCurrentTraceValueOptionsCount());

            // Deleting the only option, which is also the default, leaves no options and an empty
            // default value.
            model.DeleteValueOptionCommand.Execute(model.CurrentTrace.ValueOptions[0]);
            Assert.Equal(0, service.GetCurrentTraceValueOptionsCount());
            Assert.Equal("", service.GetCurrentTraceDefaultValue());
        }

        [Fact]
        public void QdasTraces_TakeOnlyListedDefaults()
        {
            var service = TraceFieldViewService.Instance;
            var model = EditorModel();
            // With true, a second data source is offered, so index 1 can be selected.
            service.UpdateDataSources(true);
            service.SetCurrentDataSource(1);
            service.ClearValueOptionsAtTrace(0);
            // Under this source a default that is not in the list is not added as an option.
            service.SetCurrentTraceDefaultValueOption("not listed");
            Assert.Equal(0, service.GetCurrentTraceValueOptionsCount());

            // The default becomes the first option object, yet its value reads as empty.
            service.SetFirstValueOptionAsDefaultForTrace(0);
            Assert.Equal("", service.GetCurrentTraceDefaultValue());
            Assert.Same(model.CurrentTrace.ValueOptions[0], model.CurrentTrace.DefaultOption);

            // With false, None is the only data source left.
            service.UpdateDataSources(false);
            Assert.Equal(new[] { DataSourceEnum.None }, model.DataSources.ToArray());
        }

        [Fact]
        public void RunTimePrompt_ReportsOkSkipOrCancel_AndOnlyThenLetsTheWindowClose()
        {
            var service = TraceFieldExecutionService.Instance;
            var answers = new List<string>();
            service.DialogOkEvent = () => answers.Add("ok");
            service.DialogSkipEvent = () => answers.Add("skip");
            service.DialogCancelEvent = () => answers.Add("cancel");
            var model = new ExecutionViewModel();
            // As in the editor tests, the model is injected into the singleton through reflection.
            typeof(TraceFieldExecutionService).GetProperty(nameof(service.ExecutionViewModel)).SetValue(service, model);
            service.AddTrace(new Trace { Name = "OPERATOR" });
            Assert.Equal("OPERATOR", service.GetTraces().Single().Name);

            Assert.False(model.WindowShouldBeClosed);
            // Skip sets WindowShouldBeClosed; the events fire in the order the commands run: skip,
            // ok, cancel.
            model.SkipCommand.Execute(null);
            Assert.True(model.WindowShouldBeClosed);
            model.OkCommand.Execute(null);
            model.CancelCommand.Execute(null);
            Assert.Equal(new[] { "skip", "ok", "cancel" }, answers);
        }
    }
}
