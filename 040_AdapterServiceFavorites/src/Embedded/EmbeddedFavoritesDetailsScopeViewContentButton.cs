using Honeycomb.Sdk.v1_0.Adapter.View.Embedded;
using System;

namespace Adapter.Service.Favorites.Embedded
{
    /// <summary>
    /// Button data for the embedded details panel; caption, tooltip and ordering keep their
    /// defaults until the host assigns them.
    /// </summary>
    public class EmbeddedFavoritesDetailsScopeViewContentButton : IEmbeddedContentViewButton
    {
        /// <summary>
        /// Current action mode properties for IconName as UI text
        /// </summary>
        public string IconName { get; set; } = "Name";

        /// <summary>
        /// Current action mode properties for IconToolTip as UI tooltip text
        /// </summary>
        public string IconToolTip { get; set; } = "Tooltip";

        /// <summary>
        /// Current action mode properties for IconPathData as SVG data
        /// </summary>
        public string IconPathData
        {
            get;
            set;
        } = "M3,6V22H21V24H3A2,2 0 0,1 1,22V6H3M16,9H21.5L16,3.5V9M7,2H17L23,8V18A2,2 0 0,1 21,20H7C5.89,20 5,19.1 5,18V4A2,2 0 0,1 7,2M7,4V18H21V11H14V4H7Z";

        /// <summary>
        /// Current action mode properties for Icon ordering
        /// </summary>
        public string OrderByWeight { get; set; }

        /// <summary>
        /// Current action mode properties for OnIconActivatedAction
        /// </summary>
        public Action OnIconActivatedAction { get; set; }

        /// <summary>
        /// Current action mode properties for OnIconDeactivatedAction
        /// </summary>
        public Action OnIconDeactivatedAction { get; set; }

        /// <summary>
        /// Both actions start as empty delegates so callers can invoke them without a null check.
        /// </summary>
        public EmbeddedFavoritesDetailsScopeViewContentButton()
        {
            this.OnIconActivatedAction      = () => {};
            this.OnIconDeactivatedAction    = () => {};
        }

    }
}
