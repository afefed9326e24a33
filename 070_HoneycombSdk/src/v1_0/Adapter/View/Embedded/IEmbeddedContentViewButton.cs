using System;

namespace Honeycomb.Sdk.v1_0.Adapter.View.Embedded
{
    /// <summary>
    /// Represents the button to open and close the embedded content area.
    /// </summary>
    public interface IEmbeddedContentViewButton
    {
        #region Properties

        /// <summary>
        /// Gets or sets the icon name.
        /// </summary>
        string IconName { get; set; }

        /// <summary>
        /// Gets or sets the icon tooltip.
        /// </summary>
        string IconToolTip { get; set; }

        /// <summary>
        /// Gets or sets the icon path data fill.
        /// </summary>
        string IconPathData { get; set; }

        /// <summary>
        /// Gets or sets the order by weight where 0 is the first and easternmost button, increasing weight is positioned lesser west.
        /// </summary>
        string OrderByWeight { get; set; }

        /// <summary>
        /// Gets or sets an action to invoke when this is clicked on.
        /// </summary>
        Action OnIconActivatedAction { get; set; }

        /// <summary>
        /// Gets or sets an action to invoke when this is clicked off.
        /// </summary>
        Action OnIconDeactivatedAction { get; set; }
        #endregion
    }
}
