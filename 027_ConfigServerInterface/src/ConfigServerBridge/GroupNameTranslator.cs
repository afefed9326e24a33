/*
 * Maps the default group name between the form shown to users and the form the server uses, while
 * any other name passes through both methods unchanged.
 */
using ConfigServerBridge.Helpers;

namespace ConfigServerBridge
{
    public class GroupNameTranslator
    {
        private string _defaultGroupNameLabel;
        private string _defaultGroupNameServer;

        public GroupNameTranslator()
        {
            _defaultGroupNameServer = _defaultGroupNameLabel = "ConfigurationServer";
            // The label is read once, at construction, so a later change to IsXml does not reach
            // an existing translator. The server name stays "ConfigurationServer".
            _defaultGroupNameLabel = GroupNameOptionsHelper.DefaultsGroupLabelDefault;
        }
        
        public string GetServerString(string displayString)
        {
            // translate the displayString into a server standard string

            string serverString = displayString;
            // The match is ordinal and case-sensitive, so a name differing from the label only in
            // case is returned as it is.
            if (string.CompareOrdinal(displayString, _defaultGroupNameLabel) == 0)
            {
                serverString = _defaultGroupNameServer;
            }
            return serverString;
        }

        public string GetDisplayString(string serverString)
        {
            // translate the serverString into a display string

            string displayString = serverString;
            if (string.CompareOrdinal(serverString, _defaultGroupNameServer) == 0)
            {
                displayString = _defaultGroupNameLabel;
            }
            return displayString;
        }
    }
}
