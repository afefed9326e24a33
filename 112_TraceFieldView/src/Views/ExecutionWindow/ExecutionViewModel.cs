/*
 * View model for the execution window. It holds a bindable Traces list and three commands, OK,
 * Skip and Cancel. Each command invokes the matching delegate on
 * TraceFieldExecutionService.Instance, if one is assigned, and then sets WindowShouldBeClosed.
 * ExecutionWindow checks that flag before allowing itself to close.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Collections.ObjectModel;
using System.Windows.Threading;
using TraceFieldExecution.Services;


namespace TraceFieldView.Views.ExecutionWindow
{
    public class ExecutionViewModel : NotifyPropertyViewModel
    {
        /// <summary>
        /// A plain property with no change notification; the window resets it to false after each
        /// close it allows.
        /// </summary>
        public bool WindowShouldBeClosed { get; set; } = false;
        public ObservableCollection<Trace> Traces
        {
            get { return Get<ObservableCollection<Trace>>(); }
            set { Set<ObservableCollection<Trace>>(value); }
        }

        public RelayCommand OkCommand { get; set; }
        public RelayCommand CancelCommand { get; set; }
        public RelayCommand SkipCommand { get; set; }
        /// <summary>
        /// The commands set the flag but do not close the window themselves.
        /// </summary>
        public ExecutionViewModel()
        {
            OkCommand = new RelayCommand(() =>
            {
                TraceFieldExecutionService.Instance.DialogOkEvent?.Invoke();
                WindowShouldBeClosed = true;
            });
            SkipCommand = new RelayCommand(() =>
            {
                TraceFieldExecutionService.Instance.DialogSkipEvent?.Invoke();
                WindowShouldBeClosed = true;
            });
            CancelCommand = new RelayCommand(() =>
            {
                TraceFieldExecutionService.Instance.DialogCancelEvent?.Invoke();
                WindowShouldBeClosed = true;
            });
            Traces = new ObservableCollection<Trace>();
        }
    }
}
