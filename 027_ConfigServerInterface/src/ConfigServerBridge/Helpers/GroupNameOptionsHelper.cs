/*
 * Picks the default group label from one of two resource strings according to the static IsXml
 * flag, which is process-wide and read on every access.
 */
namespace ConfigServerBridge.Helpers
{
    public static class GroupNameOptionsHelper
    {
        public static bool IsXml { get; set; }

        public static string DefaultsGroupLabelDefault
        {
            get
            {
                return IsXml
                    ? CommonResources.Properties.Resources.MainViewModel_defaultsGroupLabel_Default_Xml
                    : CommonResources.Properties.Resources.MainViewModel_defaultsGroupLabel_Default;
            }
        }
    }
}
