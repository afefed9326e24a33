/*
 * Defines three data-only events about attach-frame generation. The first carries a CAD extraction
 * mode and a pick-on-CAD flag. The second carries a preview transform, split into offset and
 * absolute parts, plus a visibility flag. The third has no payload and only signals a reset. No
 * member here acts on the values it holds.
 */
namespace BlueFire.Communication.Messaging.Services.AttachFrameGeneration
{
    using System;

    using BlueFire.Communication.Messaging.Services.FeatureGeneration;

    using LanreFen.BlueFire.Core.Math;

    using Newtonsoft.Json;

    /// <inheritdoc />
    [Serializable]
    public class AttachFrameGenerationModeChangedEvent : ServiceEvent
    {
        /// <summary>
        /// Json.NET calls this constructor when reading the event back and matches the two
        /// parameters to the properties of the same names.
        /// </summary>
        [JsonConstructor]
        public AttachFrameGenerationModeChangedEvent(
            CadExtractionMode extractionMode,  bool enablePickOnCad)
        {
            this.ExtractionMode = extractionMode;
            this.EnablePickOnCad = enablePickOnCad;
        }

        public CadExtractionMode ExtractionMode { get; set; }
        public bool EnablePickOnCad { get; set; }
    }
    
    /// <inheritdoc />
    [Serializable]
    public class AttachFrameGenerationPreviewChangedEvent : ServiceEvent
    {
        public bool Show { get; set; } = true;

        /// <summary>
        /// A show or hide message still gets defined transforms, because all three are set to
        /// Transform.Identity.
        /// </summary>
        public AttachFrameGenerationPreviewChangedEvent(bool show)
        {
            this.Show = show;
            this.Preview = Transform.Identity;
            this.PreviewAbsolute = Transform.Identity;
            this.PreviewOffset = Transform.Identity;
        }

        /// <summary>
        /// Show keeps its initializer value of true, so a preview built from one transform is
        /// always visible. The absolute transform equals the preview and the offset is identity.
        /// </summary>
        public AttachFrameGenerationPreviewChangedEvent(Transform preview)
        {
            this.Preview = preview;
            this.PreviewAbsolute = preview;
            this.PreviewOffset = Transform.Identity;
        }

        /// <summary>
        /// Offset and absolute are supplied separately here, and Show stays true.
        /// </summary>
        public AttachFrameGenerationPreviewChangedEvent(
            Transform preview,
            Transform previewOffset,
            Transform previewAbsolute)
        {
            this.Preview = preview;
            this.PreviewAbsolute = previewAbsolute;
            this.PreviewOffset = previewOffset;
        }

        public Transform Preview { get; set; }
        public Transform PreviewOffset { get; set; }
        public Transform PreviewAbsolute { get; set; }
    }
    
    /// <inheritdoc />
    [Serializable]
    public class AttachFrameGenerationResetEvent : ServiceEvent
    {
        public AttachFrameGenerationResetEvent()
        {
            
        }
    }
}
