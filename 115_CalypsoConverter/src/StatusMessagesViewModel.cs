/*
 * View model behind the status window. It holds four messages and two progress values, all stored
 * through the base class's Get and Set, plus one cancellation source. Its setter methods and
 * Cancel are how other code updates it; GetCancellationToken returns the source itself, so holders
 * of the source can see a cancel.
 */
using CalypsoConverter.Services;
using CalypsoConverter.View.Commands;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System.Threading;

namespace CalypsoConverter
{
    public class StatusMessagesViewModel : NotifyPropertyViewModel
    {
        public StatusMessagesView StatusMessagesWindow { get; set; }

        public string OverallProgressMsg
        {
            get => Get<string>();
            set => Set(value);
        }

        public string SingleStepProgressMsg
        {
            get => Get<string>();
            set => Set(value);
        }

        public string CommandCountMsg
        {
            get => Get<string>();
            set => Set(value);
        }

        public string ErrorMsg
        {
            get => Get<string>();
            set => Set(value);
        }

        public double OverallProgressValue
        {
            get => Get<double>();
            set => Set(value);
        }

        public double SingleStepProgressValue
        {
            get => Get<double>();
            set => Set(value);
        }

        /// <summary>
        /// A cancelled source cannot be reset, so once Cancel runs this view model stays cancelled.
        /// </summary>
        CancellationTokenSource calypsoCancellationTokenSource = new CancellationTokenSource();
        public IRelayCommand CancelCommand { get; set; }

        public StatusMessagesViewModel()
        {
            OverallProgressMsg = LanguageManager.Instance["OverallProgress"];
            CommandCountMsg = LanguageManager.Instance["CommandCountInit"];
            OverallProgressValue = 0.0;
            SingleStepProgressValue = 0.0;
            ErrorMsg = string.Empty;

            // Wire stores this view model in the command and returns the relay command the view
            // binds to.
            CancelCommand = new CancelCommand().Wire(this);
        }

        public void Cancel()
        {
            calypsoCancellationTokenSource.Cancel();
        }

        /// <summary>
        /// Values of zero or less are ignored, so a caller can update one bar by passing 0 for the
        /// other; (0, 50) changes only the single-step bar.
        /// </summary>
        public void SetProgressValue(double overallProgressValue, double singleStepProgressValue)
        {
            if (overallProgressValue > 0)
            {
                OverallProgressValue = overallProgressValue;
            }

            if (singleStepProgressValue > 0)
            {
                SingleStepProgressValue = singleStepProgressValue;
            }
        }

        public void SetErrorMsg(string errorMsg)
        {
            ErrorMsg = errorMsg;
        }

        public void SetSingleStepProcessMsg(string Msg)
        {
            SingleStepProgressMsg = Msg;
        }

        public void SetCommandCountMsg(string Msg)
        {
            CommandCountMsg = Msg;
        }

        public CancellationTokenSource GetCancellationToken()
        {
            return calypsoCancellationTokenSource;
        }
    }
}
