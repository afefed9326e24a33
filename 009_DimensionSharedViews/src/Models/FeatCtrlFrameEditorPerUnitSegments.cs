/*
 * Pairs a per-unit entity with a frame segment and a layout margin, all stored through the
 * inherited Get/Set pair. No constructor sets them, so each holds its default until the owner
 * assigns it.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using System.Windows;

namespace DimensionSharedViews.Models
{
    public class FeatCtrlFrameEditorPerUnitSegments : NotifyPropertyViewModel
    {
        public PerUnitEntity PerUnitEntity
        {
            get
            {
                return Get<PerUnitEntity>();
            }
            set
            {
                Set(value);
            }
        }

        public FeatCtrlFrameSegment Segment
        {
            get
            {
                return Get<FeatCtrlFrameSegment>();
            }
            set
            {
                Set(value);
            }
        }

        public Thickness Margin
        {
            get
            {
                return Get<Thickness>();
            }
            set
            {
                Set(value);
            }
        }
    }
}
