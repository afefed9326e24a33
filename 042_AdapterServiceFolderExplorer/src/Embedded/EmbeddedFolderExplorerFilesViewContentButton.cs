using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
using System;
using Adapter.Service.FolderExplorer.Properties;

namespace Adapter.Service.FolderExplorer.Embedded
{
    /// <summary>
    /// Toggle button for the files panel. The tooltip comes from the resources, so it is localized,
    /// unlike the details button.
    /// </summary>
    public class EmbeddedFolderExplorerFilesViewContentButton : IEmbeddedContentViewButton
    {
        /// <summary>
        /// Name of Icon. It should be a unique code or anme. Service can use this or checking which Icon fired an event.
        /// </summary>
        public string IconName { get; set; } = "FolderExplorerFiles";

        public string OrderByWeight { get; set; }

        /// <summary>
        /// ToolTip for the button. Enclose text that does not require be to localized with '@'.
        /// e.g. @Tooltip or "Trigger calibration"
        /// </summary>
        public string IconToolTip { get; set; } = Resources.FolderExplorerFilesViewContentButton_Toggle_PreExecution_FilesView_Tooltip;

        /// <summary>
        /// Path geometry data for a single tool icon.
        /// </summary>
        public string IconPathData { get; set; } = "M11,9H13V7H11M12,20C7.59,20 4,16.41 4,12C4,7.59 7.59,4 12,4C16.41,4 20,7.59 20,12C20,16.41 16.41,20 12,20M12,2A10,10 0 0,0 2,12A10,10 0 0,0 12,22A10,10 0 0,0 22,12A10,10 0 0,0 12,2M11,17H13V11H11V17Z";

        public System.Action OnIconActivatedAction { get; set; }
        public System.Action OnIconDeactivatedAction { get; set; }

        /// <summary>
        /// Empty actions so the host can call them at any time; clicking the icon does nothing
        /// extra in this class.
        /// </summary>
        public EmbeddedFolderExplorerFilesViewContentButton()
        {
            this.OnIconActivatedAction = new System.Action(() =>
            {
            });

            this.OnIconDeactivatedAction = new System.Action(() =>
            {
            });
        }
    }
}
