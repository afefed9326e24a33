/*
 * Names a fixed set of message kinds as an enum nested inside a class.
 */
namespace SharedMessages
{
    public class EnumMessages
    {
        public enum Message
        {
            /// <summary>
            /// Values are implicit from zero, so inserting or reordering members changes the
            /// numbers of later ones.
            /// </summary>
            InitializeFeatureServer,
            LogMessage,
            MainViewState,
            PcdmisVersion,
            RequestPcdmisVersion,
            ShutdownConnector,
            UpdateMainView,
            AutomationLogMessage
        }
    }
}
