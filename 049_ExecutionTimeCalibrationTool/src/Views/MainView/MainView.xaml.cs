/*
 * Window that drives one calibration run against the PCDLRN automation application. On load it
 * connects, reads the default routine folder and the probe list into the view model and picks
 * default probes. The Calibrate handler saves settings, recreates the result routine, checks the
 * probe tips, builds a template and then a part program from it, executes that in calibration mode
 * and closes the window. A CancellationTokenSource created per Calibrate click is shared with the
 * Cancel handler and checked between stages, and every early exit clears WorkingInProgress.
 */
using Cannoli.v5_0.Base.Extensions;
using Cannoli.v5_0.Base.Views;
using ExecutionTimeCalibrationTool.Models;
using ExecutionTimeCalibrationTool.Services;
using PCDLRN;
using System;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Windows;
using static System.Windows.Forms.MessageBox;

namespace ExecutionTimeCalibrationTool.Views.MainView
{
    /// <summary>
    /// Interaction logic for MainView.xaml
    /// </summary>
    public partial class MainView : WindowViewBase
    {
        public MainView()
            :base (false)
        {
            // The language is switched to the host application's culture before
            // InitializeComponent, so the XAML is built after the change.
            string cultureName = LanguageManager.Instance.GetPcdmisCulture();
            LanguageManager.Instance.ChangeLanguage(new System.Globalization.CultureInfo(cultureName));
            InitializeComponent();
        }

        #region Private Attributes

        /// <summary>
        /// Created anew on each Calibrate click and cancelled by the Cancel button; its token goes
        /// to both build stages and is checked between them.
        /// </summary>
        CancellationTokenSource cancellationToken;

        /// <summary>
        /// Connection to the host application, replaced on load and on each Calibrate click, and
        /// set to null before the window closes.
        /// </summary>
        private PCDLRN.Application pcdApp;

        #endregion

        public override Type GetViewModelType()
        {
            // The handlers below cast DataContext to MainViewModel, so this type must match that
            // cast.
            return typeof(MainViewModel);
        }

        /// <summary>
        /// Set commands and view default settings.
        /// </summary>
        private void WindowViewBase_Loaded(object sender, RoutedEventArgs e)
        {
            MainViewModel viewModel = DataContext as MainViewModel;

            // FindWindow looks the host's main window up by its window class and gives 0 when none
            // is found; the handle becomes this window's owner.
            int ownerHwnd = WindowService.GetPcdmisWindowHandle();
            new System.Windows.Interop.WindowInteropHelper(this).Owner = new System.IntPtr(ownerHwnd);

            // first try to catch PC-DMIS application as it is required to read some setups. we also need to ensure we can work with PC-DMIS
            pcdApp = PcdmisAutomationService.ConnectToPcdmis();
            // Without a connection the folder and probe list stay unset and no default probes are
            // chosen.
            if (pcdApp == null)
                return;
            viewModel.DefaultMeasurementRoutineFolder = PcdmisAutomationService.GetDefaultMeasurementRoutineFolder(pcdApp);
            viewModel.FoundProbeList = PcdmisAutomationService.GetProbeNames(pcdApp);
            // With one probe both selections get it; with two or more, e.g. [A, B, C], the main
            // probe is A and the tool changer probe is B.
            if (viewModel.FoundProbeList.Count > 0)
            {
                viewModel.SelectedProbeName = viewModel.FoundProbeList[0];
                viewModel.SelectedProbeNameForToolChanger = viewModel.FoundProbeList[0];
            }
            if (viewModel.FoundProbeList.Count > 1)
                viewModel.SelectedProbeNameForToolChanger = viewModel.FoundProbeList[1];
        }

        /// <summary>
        /// Calibrate button click event.
        /// This button generates a calibration program and then executes it.
        /// </summary>
        private async void CalibrateButton_Click(object sender, RoutedEventArgs e)
        {
            MainViewModel viewModel = this.DataContext as MainViewModel;
            CalibrationWindowSettings settings = viewModel.Settings.CalibrationWindowSettings;
            // Marks the view model busy; every exit path below sets this back to false.
            viewModel.WorkingInProgress = true;
            viewModel.ProgressValue = 0;
            viewModel.MaxProgressValue = 100;

            // Settings are saved before any work, so the current choices persist even if a later
            // stage fails.
            viewModel.saveSettings();
            cancellationToken = new CancellationTokenSource();

            updateStatusMessage(LanguageManager.Instance["ConnectPcdmis"]);
            // Each run reconnects instead of reusing the connection made on load.
            pcdApp = PcdmisAutomationService.ConnectToPcdmis();
            if (pcdApp == null)
            {
                viewModel.WorkingInProgress = false;
                return;
            }

            updateStatusMessage(LanguageManager.Instance["ClosePartPrograms"]);
            pcdApp.PartPrograms.CloseAll();

            // need to delete existing routine (if exist) otherwise, while creating new routine will trigger modal gui prompting.
            string calibFileName = System.IO.Path.Combine(viewModel.DefaultMeasurementRoutineFolder, viewModel.ResultFileName + ".prg");
            // calibFileName is ResultFileName plus .prg in the default routine folder, e.g. 'My
            // Machine Time Calibration.prg'.
            if (System.IO.File.Exists(calibFileName))
            {
                updateStatusMessage(LanguageManager.Instance["DeleteExistingCalibRoutine"]);
                System.IO.File.Delete(calibFileName);
            }


            // Debug.Assert runs only in debug builds; in release a file that survived deletion is
            // not caught here.
            Debug.Assert(!System.IO.File.Exists(calibFileName), $"CreateRoutine wont work if calibration file already exist {calibFileName}.");
            // The routine is created with the selected main probe; prg is the program every later
            // step edits, executes and closes.
            PCDLRN.PartProgram prg = pcdApp.PartPrograms.CreateRoutine(calibFileName, string.Empty, "CMM1", viewModel.SelectedProbeName);

            //temporarily disable editwindow so its not visible while generating routine
            if (settings.HideEditWindowDuringGeneratingRoutine)
                prg.EditWindow.Visible = false;

            // remove the TIP command after CreateRoutine to avoid the <TIPNAME> will be same as the toolholder name. Later code will add it back.
            PcdmisAutomationService.RemoveTipCommand(prg);

            // check if the selected probe has a calibrated TIP that can be aligned with safety plane
            if (!await PcdmisAutomationService.VerifyProbeFile(prg, viewModel.SelectedProbeName, viewModel.UsedTipVectors,
                viewModel.UseToolChanger, viewModel.SelectedProbeNameForToolChanger, settings.AngleToleranceOfTwoDirectionsCheck))
            {
                // The message joins two resource strings with a line break to show the tip vectors
                // the routine expects.
                pcdApp.PartPrograms.CloseAll();
                viewModel.WorkingInProgress = false;
                System.Windows.Forms.MessageBox.Show(LanguageManager.Instance["TipNotCalibratedMessage1"] + "\r\n" + LanguageManager.Instance["TipNotCalibratedMessage2"], "PC-DMIS");
                return;
            }

            // The tool changer probe's shank direction defaults to (0, 0, 1) and is passed to the
            // template builder.
            Models.Vector defaultTipShankIJKForToolChanger = new Models.Vector(0, 0, 1);
            if (viewModel.UseToolChanger)
            {
                var tipShankIJKs = await PcdmisAutomationService.GetTipShankIJK(prg, viewModel.SelectedProbeNameForToolChanger);
                // If no entry whose flag is true matches (0, 0, 1) under CompareTo with tolerance
                // 0.5, the vector of the first entry flagged true is used instead.
                if (!tipShankIJKs.Any(item => item.Item1.CompareTo(new Models.Vector(0, 0, 1), 0.5) == 0 && item.Item2 == true))
                    defaultTipShankIJKForToolChanger = tipShankIJKs.Find(item => item.Item2 == true).Item1;
            }

            // The probe type picks the touch speed set, and fast probe is passed as on only for
            // analog probes.
            bool isAnalogProbe = PcdmisAutomationService.IsAnalogProbe(prg, viewModel.SelectedProbeName);
            var touchSpeedSettings = isAnalogProbe ? settings.TouchSpeedSettingsForAnalogScanProbe : settings.TouchSpeedSettingsForTouchTriggerProbe;
            // When the host does not use absolute speeds, each mm/sec setting is converted against
            // the machine top speed with ConvertToPercentageValue before it goes into the
            // template.
            bool useAbsoluteSpeeds = PcdmisAutomationService.UseAbsoluteSpeeds(pcdApp);
            double topSpeed = PcdmisAutomationService.GetTopSpeed(pcdApp);
            // The builder receives the file names of both probes rather than the full names, the
            // speeds resolved above, the calibration folder and the cancellation token.
            PartProgramTemplate partProgramTemplate = await CalibrateRoutineTemplateBuilder.BuildAsync(
                viewModel.UseToolChanger, 
                FileService.GetFileName(viewModel.SelectedProbeName), 
                isAnalogProbe ? viewModel.FastProbeOn : false,
                FileService.GetFileName(viewModel.SelectedProbeNameForToolChanger),
                settings.PreferUseShankIJK, settings.CalibrateProbeRotation,
                useAbsoluteSpeeds ? settings.MoveSpeed : PcdmisAutomationService.ConvertToPercentageValue(settings.MoveSpeed, topSpeed),
                useAbsoluteSpeeds ? touchSpeedSettings.TouchSpeed1 : PcdmisAutomationService.ConvertToPercentageValue(touchSpeedSettings.TouchSpeed1, topSpeed),
                useAbsoluteSpeeds ? touchSpeedSettings.TouchSpeed2 : PcdmisAutomationService.ConvertToPercentageValue(touchSpeedSettings.TouchSpeed2, topSpeed),
                useAbsoluteSpeeds ? touchSpeedSettings.TouchSpeed3 : PcdmisAutomationService.ConvertToPercentageValue(touchSpeedSettings.TouchSpeed3, topSpeed),
                useAbsoluteSpeeds ? touchSpeedSettings.TouchSpeed4 : PcdmisAutomationService.ConvertToPercentageValue(touchSpeedSettings.TouchSpeed4, topSpeed),
                defaultTipShankIJKForToolChanger,
                viewModel.CalibrationFileFolder,
                cancellationToken.Token);
            // Checked after the template build; this exit only clears the busy flag.
            if (cancellationToken.Token.IsCancellationRequested)
            {
                viewModel.WorkingInProgress = false;
                return;
            }

            updateStatusMessage(LanguageManager.Instance["CreatingCalibrationRoutine"]);
            // Writes the template into prg and reports false when that fails, which ends the run
            // after closing all routines.
            bool isSuccess = await PartProgramBuilder.BuildAsync(prg, settings.HideEditWindowDuringGeneratingRoutine, partProgramTemplate, viewModel, cancellationToken.Token);
            if (!isSuccess)
            {
                pcdApp.PartPrograms.CloseAll();
                viewModel.WorkingInProgress = false;
                return;
            }
            updateStatusMessage(LanguageManager.Instance["CreateCalibRoutineSuccessful"]);

            // Cancellation can also arrive during the routine build, so it is checked again before
            // anything runs on the machine.
            if (cancellationToken.Token.IsCancellationRequested)
            {
                pcdApp.PartPrograms.CloseAll();
                viewModel.WorkingInProgress = false;
                return;
            }

            // The window is hidden while the routine runs and is closed at the end of this
            // handler.
            this.Hide();
            // Calibration mode is switched on only around execution and switched off again whether
            // or not execution succeeded.
            PcdmisAutomationService.SetCalibrationMode(prg, true);
            updateStatusMessage(LanguageManager.Instance["ExecutingCalibRoutine"]);

            isSuccess = await Models.PartProgramExecutor.ExecuteAsync(prg);
            updateStatusMessage(isSuccess ? LanguageManager.Instance["ExecuteCalibRoutineSuccessful"] : LanguageManager.Instance["FailedToExecuteCalibRoutine"]);
            PcdmisAutomationService.SetCalibrationMode(prg, false);
            pcdApp.PartPrograms.CloseAll();

            viewModel.WorkingInProgress = false;

            // Dropping the reference and forcing a collection lets the runtime release its COM
            // wrapper of the host application before the window closes.
            pcdApp = null;
            GC.Collect();
            this.Close();
        }

        /// <summary>
        /// Close button click event.
        /// </summary>
        private void CloseButton_Click(object sender, RoutedEventArgs e)
        {
            MainViewModel viewModel = this.DataContext as MainViewModel;
            // Close saves the current choices as Calibrate does, then releases the host connection
            // the same way.
            viewModel.saveSettings();
            pcdApp = null;
            GC.Collect();
            this.Close();
        }

        /// <summary>
        /// Cancel botton click event to stop the process being calculated.
        /// </summary>
        private void CancelButton_Click(object sender, RoutedEventArgs e)
        {
            // Signals the token shared with a running Calibrate handler, which looks at it after
            // the template build and after the routine build.
            cancellationToken.Cancel();
        }



        /// <summary>
        /// Dispatcher update message in gui.
        /// </summary>
        private void updateStatusMessage(string message)
        {
            // Calls come from the UI thread, since await in the click handler resumes there, so
            // the text is set directly.
            TextBlockStatusMessage.Text = message;
        }
    }
}
