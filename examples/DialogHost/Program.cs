/*
 * Opens one hosted dialog or control, picked by the first argument, in place of the native host.
 * It starts the shared application, makes the chosen singleton service the current view service,
 * and sets callbacks that only print what the dialog reports. It then shows the dialog and pushes
 * sample values. Modeless dialogs and controls fall through to run the application until the last
 * window closes. The two modal cases queue their values on the dispatcher before ShowDialog and
 * return 0 once it returns. An unknown argument prints usage and returns 2.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Interop;
using System.Windows.Threading;
using PcDmisShared;

namespace DialogHost
{
    /// <summary>
    /// The native host's part for one hosted dialog or control, named by its part number: start the managed side, set
    /// the wrapper's view service, wire the callbacks (printed), open the dialog, push the host's values; for a control,
    /// get it, size it and keep its service under the window handle.
    /// </summary>
    public static class Program
    {
        [STAThread]
        public static int Main(string[] args)
        {
            // No argument gives the empty string, which falls to the usage case.
            string part = args.Length > 0 ? args[0] : "";
            // Initialized before any service instance is touched.
            PcDmisApplication.Initialize();
            // Every ShowDialog below gets this zero handle as its owner.
            IntPtr hwnd = IntPtr.Zero;   // the host's frame window; none here
            Action<string> print = Console.WriteLine;

            switch (part)
            {
                case "005":
                {
                    var s = SizeCommandViewControl.Services.DialogService.Instance;
                    // Each case makes its own service the view service before wiring callbacks and
                    // showing, so later calls reach that dialog.
                    BaseManagedViewService.ViewService = s;
                    s.DialogOkEvent = () => print("DialogOk");
                    s.DialogCancelEvent = () => print("DialogCancel");
                    s.FeatureSelectedEvent = json => print("FeatureSelected " + json);
                    s.SizeNominalChangedEvent = value => print("SizeNominalChanged " + value);
                    // In the modeless cases ShowDialog returns, the values are pushed to the open
                    // dialog, and the Run call after the switch keeps it alive.
                    s.ShowDialog(false, hwnd);
                    s.SetID("SIZE1");
                    s.SetStandardType(0);
                    s.SetNominal("10");
                    s.SetTolerance(0, "+0.1");
                    s.SetTolerance(1, "-0.05");
                    // Features are passed as JSON text: an array of records, here one.
                    s.PopulateFeatures("[{\"UniqueID\":1,\"FeatureType\":2,\"FeatureID\":\"CIR1\",\"IsSelected\":false}]");
                    break;
                }
                case "006":
                {
                    var s = SimultaneousToleranceView.Services.SimultaneousToleranceViewService.Instance;
                    BaseManagedViewService.ViewService = s;
                    // This stub accepts every pairing of first and candidate selection.
                    s.IsToleranceCommandAllowedAsperFirstSelection = (first, candidate) => true;
                    s.OnOk = (id, ids) => print("OnOk " + id + " " + string.Join(",", ids));
                    s.OnChangedSelection = ids => print("OnChangedSelection " + string.Join(",", ids));
                    s.ShowDialog(false, hwnd);
                    s.SetID("SIM1");
                    s.AddGeometricTolerance(10, 2, "FLAT1", false, 0);
                    s.AddGeometricTolerance(11, 12, "POS1", false, 0);
                    break;
                }
                case "035":
                {
                    var s = ExactMeasureGdtView.ExactMeasureGdtViewService.Instance;
                    BaseManagedViewService.ViewService = s;
                    s.DialogOkEvent = () => print("DialogOk");
                    s.OnDatumDefinitionCreated = (name, ids) => print("OnDatumDefinitionCreated " + name + " " + string.Join(",", ids));
                    s.OnPlanarZoneAxisDialogOk = (axis, i, j, k) => print($"OnPlanarZoneAxisDialogOk {axis} {i} {j} {k}");
                    s.ShowDialog(false, hwnd);
                    s.SetID("XM1");
                    s.AddFeature(1, 1, 0, "PLN1", false, 0, true, 0);
                    break;
                }
                case "044":
                {
                    var s = DatumDefView.DatumDefViewService.Instance;
                    BaseManagedViewService.ViewService = s;
                    s.OnDatumDefinitionCreated = (name, ids) => print("OnDatumDefinitionCreated " + name + " " + string.Join(",", ids));
                    s.OnSelectionChanged = (id, selected) => print($"OnSelectionChanged {id} {selected}");
                    s.ShowDialog(false, hwnd);
                    s.AddFeature(1, 1, 0, "PLN1", false, 0, true, 0);
                    s.SetDiaplayedName("A");
                    break;
                }
                case "063":
                {
                    var s = GeometricToleranceView.GeometricToleranceViewService.Instance;
                    BaseManagedViewService.ViewService = s;
                    s.DialogOkEvent = () => print("DialogOk");
                    s.OnDatumDefinitionCreated = (name, ids) => print("OnDatumDefinitionCreated " + name + " " + string.Join(",", ids));
                    s.OnPlanarZoneAxisDialogOk = (axis, i, j, k) => print($"OnPlanarZoneAxisDialogOk {axis} {i} {j} {k}");
                    s.ShowDialog(false, hwnd);
                    s.SetID("FCF1");
                    s.AddFeature(1, 1, 0, "PLN1", false, 0, true, 0);
                    break;
                }
                case "099":
                {
                    // Modal: the host's values are pushed once the dialog's own message loop runs.
                    var s = StatisticsQdasOnView.Services.StatOnQdasViewService.Instance;
                    BaseManagedViewService.ViewService = s;
                    // The OK callback reads back the three values the dialog holds, prints them,
                    // then calls CancelDialog.
                    s.DialogOkEvent = () => { print($"DialogOk {s.GetConfigurationFileName()} {s.GetCatalogFileName()} {s.GetOutputFileType()}"); s.CancelDialog(); };
                    // The second argument names the folder; the current directory is used without
                    // it.
                    string folder = args.Length > 1 ? args[1] : Environment.CurrentDirectory;
                    // BeginInvoke queues the setters on this thread's dispatcher, so they run only
                    // once ShowDialog pumps messages, after the dialog exists.
                    Dispatcher.CurrentDispatcher.BeginInvoke(new Action(() =>
                    {
                        s.SetConfigurationFilePath(folder);
                        s.SetCatalogFilePath(folder);
                        s.SetCurrentDatabaseOption(0);
                        s.SetOutputFileType(0);
                    }));
                    s.ShowDialog(false, hwnd);
                    // Returning here skips the Run after the switch, because the modal call has
                    // already run its own loop.
                    return 0;
                }
                case "112":
                {
                    var s = TraceFieldView.Services.TraceFieldViewService.Instance;
                    BaseManagedViewService.ViewService = s;
                    s.DialogOkEvent = () => print("DialogOk " + s.GetCurrentTraceName() + " = " + s.GetCurrentTraceDefaultValue());
                    s.OnCurrentDataSourceChanged = source => print("OnCurrentDataSourceChanged " + source);
                    s.ShowDialog(false, hwnd);
                    s.UpdateDataSources(false);
                    s.SetCurrentTraceName("OPERATOR");
                    s.SetCurrentTraceDefaultValueOption("SHIFT A");
                    break;
                }
                case "112-run":
                {
                    // The run-time prompt (modal): OK, Skip or Cancel.
                    var s = TraceFieldExecution.Services.TraceFieldExecutionService.Instance;
                    BaseManagedViewService.ViewService = s;
                    s.DialogOkEvent = () => { print("DialogOk"); s.CancelDialog(); };
                    s.DialogSkipEvent = () => { print("DialogSkip"); s.CancelDialog(); };
                    s.DialogCancelEvent = () => { print("DialogCancel"); s.CancelDialog(); };
                    // Queued the same way, so the trace is added once the prompt's loop runs.
                    Dispatcher.CurrentDispatcher.BeginInvoke(new Action(() => s.AddTrace(new TraceFieldView.Trace { Name = "OPERATOR" })));
                    s.ShowDialog(false, hwnd);
                    return 0;
                }
                case "028":
                {
                    // Control services are created with new, not taken from an Instance, and are
                    // not made the view service; HostControl registers them by window handle
                    // instead.
                    var s = new QdasDataEditorWindow.Services.QdasDataEditorPageService();
                    HostControl(s, "Qdas data");
                    // One record, keyed by its PcdId, with a single K2001 pair.
                    var record = new QdasDataEditorWindow.Views.QdasDataEditorPage.Models.QdasItemCollection { PcdId = "DIM1" };
                    record.AddPair("K2001", new QdasDataEditorWindow.Views.QdasDataEditorPage.Models.QdasItem { DisplayValue = "1" });
                    s.SetQdasDataItemCollections(new ObservableCollection<QdasDataEditorWindow.Views.QdasDataEditorPage.Models.QdasItemCollection> { record });
                    break;
                }
                case "051":
                {
                    var s = new ClearanceCubeSettingsWindow.Services.ClearanceCubeSettingsWindowService
                    {
                        ActivateClearanceCubeMovesEvent = on => print("ActivateClearanceCubeMoves " + on),
                        StartingFaceSelectedEvent = face => print("StartingFaceSelected " + face),
                        EndingFaceSelectedEvent = face => print("EndingFaceSelected " + face),
                        TipsOnlyChangedEvent = () => print("TipsOnlyChanged"),
                    };
                    HostControl(s, "Clearance cube");
                    s.SetFeatureIDs(new ObservableCollection<string> { "PNT1", "PNT2" });
                    s.SetStartingFace(0);
                    // Faces are passed as indices 0 and 7.
                    s.SetEndingFace(7);
                    break;
                }
                default:
                    Console.Error.WriteLine("usage: DialogHost 005|006|035|044|063|099|112|112-run|028|051 [folder for 099]");
                    return 2;
            }

            // Modeless dialogs and controls run until their window closes.
            PcDmisApplication.Instance.ShutdownMode = ShutdownMode.OnLastWindowClose;
            return PcDmisApplication.Instance.Run();
        }

        /// <summary>
        /// An embedded control: the host's window holds it, sizes it in pixels and keeps its service under its handle.
        /// </summary>
        private static void HostControl(BaseManagedControlService service, string title)
        {
            // The service's element goes into a new window: a Page is wrapped in a Frame, any
            // other element becomes the content directly.
            var window = new Window { Title = title };
            FrameworkElement control = service.getControl();
            window.Content = control is Page page ? new Frame { Content = page } : (object)control;
            // EnsureHandle creates the window handle before Show, so the service is registered
            // under it before the control is displayed.
            IntPtr handle = new WindowInteropHelper(window).EnsureHandle();
            ManagedControlServiceContainer.getInstance().addControlService(handle, service);
            // Sized to 600 by 400 after registration.
            service.resize(600, 400);
            // Unregistering on Closed stops the container from keeping the service of a window
            // that is gone.
            window.Closed += (sender, e) => ManagedControlServiceContainer.getInstance().removeControlService(handle);
            window.Show();
        }
    }
}
