/*
 * Drives one calibration-file run for MainView. createCALFile prepares the connection through
 * getReadyToCreate, awaits calibrationFileCreator.createCALFileAsync with a fresh cancellation
 * token, and then copies the result to a network share through copyFileToServer. The view's Loaded
 * handler starts the run, EndCreatingTask cancels it, and OkClick closes the window. IsCreatingCAL
 * is the shared busy flag; setting it refreshes OKCommand, whose CanExecute is its negation.
 * Failures surface as exceptions whose message is the localized status text, and the view writes
 * that text back through updateStatusMessage.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Threading;
using System.Windows;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Interfaces.Commands;
using Cannoli.v5_0.Interfaces.Messaging.Interfaces;
using CalFileCreator.Services;
using CalFileCreator.Models;
using CalFileCreator.Core;
using CalFileCreator.Exceptions;
using System.Diagnostics;
using System.Security.Principal;




namespace CalFileCreator.Views.MainView
{
    //This is the ViewModel
    public class MainViewModel : ViewModelBase
    {
        //我是View
        public MainView MainWindow { get; set; }
        /// <summary>
        /// Created once in the constructor; every connection, creation and status call goes through
        /// it.
        /// </summary>
        private CalibrationFileCreator calibrationFileCreator { get; set; }

        /// <summary>
        /// Replaced by getReadyToCreate on every run and null before the first one, which
        /// EndCreatingTask allows for.
        /// </summary>
        public CancellationTokenSource cancellationTokenSource { get; set; }

        public string CALFileName
        {
            get => Get<string>();
            set => Set(value);
        }
        public string StatusMessage
        {
            get => Get<string>();
            set => Set(value);
        }

        public bool IsStatusBarVisible
        {
            get => Get<bool>();
            set => Set(value);
        }

        public bool UsingUnCompensatedValues
        {
            get => Get<bool>();
            set => Set(value);
        }

        public bool IsCreatingCAL
        {
            get => Get<bool>();
            // Raising CanExecuteChanged makes the OK button re-query !IsCreatingCAL, so it is
            // disabled while a run is active.
            set { Set(value); OKCommand.RaiseCanExecuteChanged(); }
        }


        public double ProgressValue
        {
            get => Get<double>();
            set => Set(value);
        }


        #region ViewModel Commands
        //IRelayCommand are used to connect to button actions

        /// <summary>
        /// This can act as a Cancel button
        /// </summary>
        public IRelayCommand CancelCommand { get; set; }
        /// <summary>
        /// This can act as a OK button
        /// </summary>
        public IRelayCommand OKCommand { get; set; }
        #endregion

        public MainViewModel()
        {
            // The commands must be wired before IsCreatingCAL is assigned, because its setter
            // calls OKCommand.RaiseCanExecuteChanged.
            CancelCommand = new Commands.CancelCommand().Wire(this);
            OKCommand = new Commands.OKCommand().Wire(this);
            IsCreatingCAL = false;
            UsingUnCompensatedValues = true;
            

            // The bool is passed by value, so later changes to UsingUnCompensatedValues do not
            // change this argument.
            calibrationFileCreator = new CalibrationFileCreator(this, UsingUnCompensatedValues);
        }

        public void OkClick()
        {

            // MainWindow is assigned by the MainView constructor.
            MainWindow.Close();

        }

        public void EndCreatingTask()
        {
            if (cancellationTokenSource != null)
            {
                // Cancel only signals the token given to createCALFileAsync; the run stops only
                // where that method observes it.
                cancellationTokenSource.Cancel();
            }

            IsCreatingCAL = false;


        }
       
        public bool getReadyToCreate()
        {
            try
            {
                StatusMessage = LanguageManager.Instance["InitializingMessage"] + "...";
                calibrationFileCreator.connectToPcdmis();
               
                // When the check fails the run still continues, and CALFileName keeps its earlier
                // value.
                if (calibrationFileCreator.checkIfIsReadyToCreate())
                {
                    
                    CALFileName = calibrationFileCreator.getCalFileFullName();
                }

                IsCreatingCAL = true;

                // A new source for each run, so an earlier cancellation does not carry over.
                cancellationTokenSource = new CancellationTokenSource();
                
                ProgressValue = 0; 
                StatusMessage = LanguageManager.Instance["GettingReadyToGenerate"] + "...";
                
            }
            catch (Exception exe)
            {
                // For any other exception type, StatusMessage keeps the initializing text set
                // above.
                if (exe is PcdmisNotConnectedException)
                {
                    StatusMessage = LanguageManager.Instance["FailedToConnect"] + " Pcdmis" + LanguageManager.Instance["quoteMark"];
                }
                else if (exe is PcdmisNoActiveProgramException)
                {
                    StatusMessage = LanguageManager.Instance["NoActiveRoutine"] + LanguageManager.Instance["quoteMark"];
                }

                // Rethrowing with the status text lets MainView's Loaded handler display it; the
                // method never returns false.
                throw new Exception(StatusMessage);
            }


            return true;
        }

        public override void Load()
        {
            base.Load();


        }

        private string getPathOnServer()
        {
            // An empty result makes copyFileToServer skip the copy.
            if (string.IsNullOrEmpty(AppSettings.TcpIPAddress) ||
                string.IsNullOrEmpty(AppSettings.RenishawEquatorServerPath))
            {
                return string.Empty;
            }
            string pathOnServer = string.Empty;

            // Appending a separator before GetDirectoryName keeps the last folder: C:\A\B yields
            // C:\A\B rather than C:\A.
            string directory = Path.GetDirectoryName(AppSettings.RenishawEquatorServerPath + "\\");
            var pcdmisProgramInSpanel = "RENISHAW\\PROGRAMS";
            var replace = "RENISHAW\\";

            var indexPCD = directory.ToUpper().IndexOf(pcdmisProgramInSpanel);
            if (indexPCD == -1) throw new Exception();

            // Keeps everything after the first segment of the marker, so a directory ending in
            // <segment>\PROGRAMS\Parts gives PROGRAMS\Parts, and the result is
            // \\<TcpIPAddress>\PROGRAMS\Parts.
            pathOnServer = directory.Substring(indexPCD + replace.Length, directory.Length - (indexPCD + replace.Length));
            pathOnServer = @"\\" + AppSettings.TcpIPAddress + @"\" + pathOnServer;

            if (!Directory.Exists(pathOnServer))
            {
                Directory.CreateDirectory(pathOnServer);
            }

            return pathOnServer;
        }
        /// <summary>
        /// Quotes one argument for the usual Windows command-line parsing: backslashes are doubled
        /// only before a quote or the closing quote, and each embedded quote gets one extra
        /// backslash. For example, a"b becomes "a\"b" and C:\dir\ becomes "C:\dir\\".
        /// </summary>
        private static string quoteArgument(string value)
        {
            if (value == null)
            {
                value = string.Empty;
            }

            var builder = new StringBuilder("\"");
            int backslashes = 0;
            foreach (char c in value)
            {
                if (c == '\\')
                {
                    backslashes++;
                    continue;
                }

                // Backslashes are held back until the next character shows whether they precede a
                // quote; a backslash followed by a quote becomes three backslashes and the quote.
                builder.Append('\\', c == '"' ? backslashes * 2 + 1 : backslashes);
                builder.Append(c);
                backslashes = 0;
            }
            // Doubling the trailing backslashes stops the closing quote from being read as
            // escaped.
            builder.Append('\\', backslashes * 2);
            builder.Append('"');
            return builder.ToString();
        }
        /// <summary>
        /// Runs net use against \\remoteHost with the given credentials and counts any
        /// standard-error text, or any exception, as a failure; the exit code is not read.
        /// </summary>
        private bool connect(string remoteHost, string userName, string passWord)
        {
            bool connected = true;
            Process proc = new Process();
            proc.StartInfo.FileName = "net.exe";
            proc.StartInfo.Arguments = "use " + quoteArgument(@"\\" + remoteHost) + " " + quoteArgument(passWord) + " /user:" + quoteArgument(userName);
            proc.StartInfo.UseShellExecute = false;
            proc.StartInfo.RedirectStandardError = true;
            proc.StartInfo.CreateNoWindow = true;
            try
            {
                proc.Start();

                // Polls once a second until the process exits, with no overall time limit.
                while (!proc.HasExited)
                {
                    proc.WaitForExit(1000);
                }
                // Read only after exit; an empty string is the only success signal.
                string strOuput = proc.StandardError.ReadToEnd();

                if (strOuput != "")
                {
                    connected = false;
                }
                proc.StandardError.Close();
            }
            catch (Exception exe)
            {
                connected = false;
            }
            finally
            {
                proc.Close();
                proc.Dispose();

            }
            return connected;
        }
        /// <summary>
        /// Also returns true when no server path is set. A failed connection or an exception while
        /// mapping or copying is reported, as one localized message.
        /// </summary>
        private bool copyFileToServer()
        {

            try
            {
                // A failed connection counts as an error only when both server settings are filled
                // in; the throw below reaches the catch and becomes the localized message.
                if (connect(AppSettings.TcpIPAddress, AppSettings.UserName, AppSettings.Password))
                { 
                    string fullPathOnServer = getPathOnServer();
                    if( !string.IsNullOrEmpty(fullPathOnServer) )
                    { 
                        fullPathOnServer = Path.Combine(fullPathOnServer, calibrationFileCreator.getCALFileName());                
                        // Overwrite is true, so a repeated run replaces the file on the share.
                        File.Copy(calibrationFileCreator.getCalFileFullName(), fullPathOnServer, true);
                        calibrationFileCreator.sendStatusMessage(LanguageManager.Instance["CreationCompleted"] + " " + fullPathOnServer);
                    }
                }
                else if (!string.IsNullOrEmpty(AppSettings.TcpIPAddress) &&
                         !string.IsNullOrEmpty(AppSettings.RenishawEquatorServerPath))
                {
                    throw new Exception();
                }
            }
            catch (Exception exe)
            {
                // Every failure, including the exception from getPathOnServer when the marker is
                // missing, is replaced by this one message; ?? turns a null lookup into an empty
                // message.
                throw new Exception(LanguageManager.Instance["FailedToCopyFileToServerPath"] ?? "");
            }

            return true;
        }


        public async Task<bool> createCALFile()
        {
            // Set before getReadyToCreate so that OK is already disabled while connecting.
            IsCreatingCAL = true;
            if (getReadyToCreate())
            {
                // The token source is not null here because getReadyToCreate has just created it;
                // a false result skips the copy and returns false.
                if (await calibrationFileCreator.createCALFileAsync(cancellationTokenSource.Token))
                {
                    return copyFileToServer();
                }
            }

            return false;
            
        }


        public void updateStatusMessage( string message )
        {
            StatusMessage = message;
            // Also forwards the text to calibrationFileCreator, which copyFileToServer also uses
            // for its completion message.
            calibrationFileCreator.sendStatusMessage(message);
        }

        public override void UnLoad()
        {
            // Disconnects before the base UnLoad runs.
            calibrationFileCreator.disconnectToPcdmis();
            base.UnLoad();
        }
    }
}
