using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
using System;

namespace Adapter.Service.FolderExplorer.Embedded
{
    /// <summary>
    /// Toggle button for the details panel. IconName is "Name" and the tooltip starts with '@', so
    /// it is shown as-is and not localized.
    /// </summary>
    public class EmbeddedFolderExplorerDetailsViewContentButton : IEmbeddedContentViewButton
    {
        /// <summary>
        /// Name of Icon. It should be a unique code or anme. Service can use this or checking which Icon fired an event.
        /// </summary>
        public string IconName { get; set; } = "Name";

        /// <summary>
        /// Left null; no ordering weight is set here.
        /// </summary>
        public string OrderByWeight { get; set; }

        /// <summary>
        /// ToolTip for the button. Enclose text that does not require be to localized with '@'.
        /// e.g. @Tooltip or "Trigger calibration"
        /// </summary>
        public string IconToolTip { get; set; } = "@Tooltip";

        /// <summary>
        /// Path geometry data for a single tool icon.
        /// </summary>
        public string IconPathData { get; set; }  = "M3,6V22H21V24H3A2,2 0 0,1 1,22V6H3M16,9H21.5L16,3.5V9M7,2H17L23,8V18A2,2 0 0,1 21,20H7C5.89,20 5,19.1 5,18V4A2,2 0 0,1 7,2M7,4V18H21V11H14V4H7Z";

        public System.Action OnIconActivatedAction { get; set; }
        public System.Action OnIconDeactivatedAction { get; set; }

        /// <summary>
        /// Empty actions are set so the host can invoke activate and deactivate without checking
        /// for null.
        /// </summary>
        public EmbeddedFolderExplorerDetailsViewContentButton()
        {
            this.OnIconActivatedAction = () => { };
            this.OnIconDeactivatedAction = () => { };
        }
    }
}
