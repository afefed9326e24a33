/*
 * Carries a snapping frame preview as three transforms, a snapping mode and a show flag, with
 * constructors that fill unknown transforms with identity.
 */
using LanreFen.BlueFire.Core.Math;
using BlueFire.Core.Data.Primitives;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.SnappingFrameGeneration
{
    [System.Serializable]
    public class SnappingFrameGenerationPreviewChangedEvent : ServiceEvent
    {
        /// <summary>
        /// Only this constructor sets Show; all three transforms become identity, so show false
        /// sends an empty preview.
        /// </summary>
        public SnappingFrameGenerationPreviewChangedEvent( bool show, SnappingMode mode = SnappingMode.Both )
        {
            Show = show;
            Preview = LanreFen.BlueFire.Core.Math.Transform.Identity;
            PreviewAbsolute =LanreFen.BlueFire.Core.Math.Transform.Identity;
            PreviewOffset = LanreFen.BlueFire.Core.Math.Transform.Identity;
            Mode = mode;
        }

        /// <summary>
        /// The given transform is used as both the preview and the absolute preview, with an
        /// identity offset; Show keeps its initializer value of true.
        /// </summary>
        public SnappingFrameGenerationPreviewChangedEvent( LanreFen.BlueFire.Core.Math.Transform preview, SnappingMode mode = SnappingMode.Both )
        {
            Preview = preview;
            PreviewAbsolute = preview;
            PreviewOffset = LanreFen.BlueFire.Core.Math.Transform.Identity;
            Mode = mode;
        }

        /// <summary>
        /// All three transforms are taken as given and Show stays true.
        /// </summary>
        public SnappingFrameGenerationPreviewChangedEvent( LanreFen.BlueFire.Core.Math.Transform preview, LanreFen.BlueFire.Core.Math.Transform previewOffset, LanreFen.BlueFire.Core.Math.Transform previewAbsolute, SnappingMode mode = SnappingMode.Both )
        {
            Preview = preview;
            PreviewAbsolute = previewAbsolute;
            PreviewOffset = previewOffset;
            Mode = mode;
        }

        

        public LanreFen.BlueFire.Core.Math.Transform Preview { get; set; }

        public LanreFen.BlueFire.Core.Math.Transform PreviewOffset { get; set; }

        public LanreFen.BlueFire.Core.Math.Transform PreviewAbsolute { get; set; }

        public SnappingMode Mode { get; set; }

        /// <summary>
        /// The initializer runs before every constructor body, so only the show-only constructor
        /// can make this false, unless the setter is used later.
        /// </summary>
        public bool Show { get; set; } = true;
    }
}
