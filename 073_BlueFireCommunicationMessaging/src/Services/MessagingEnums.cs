// Payload enums of the service events that carry them; no member of them is named in the code.
namespace BlueFire.Communication.Messaging.Services
{
    /// <summary>
    /// Has no named members, so its only value usable without a cast is the default 0; the same
    /// holds for every empty enum below.
    /// </summary>
    public enum TrafficLightIdentifier { }
}

namespace BlueFire.Communication.Messaging.Services.FeatureGeneration
{
    public enum CadExtractionMode { }
}

namespace BlueFire.Communication.Messaging.Services.Reporting
{
    public enum MeasurementMode { }
}

namespace BlueFire.Communication.Messaging.Services.UI
{
    public enum SpecialMode { }

    public enum Jingle { }

    /// <summary>
    /// PlainText is the only member and has the value 0, so a default OverlayMode is PlainText.
    /// </summary>
    public enum OverlayMode
    {
        PlainText
    }

    /// <summary>
    /// A marker interface with no members; any type can implement it without adding code.
    /// </summary>
    public interface IApplicationMode
    {
    }
}

namespace BlueFire.Communication.Messaging.Services.Business
{
    public enum WorkspaceType { }

    public enum CalibrationAction { }

    public enum CouplingTypes { }

    public enum LinkManipulations { }

    public enum ConstructionMode { }

    public enum MultiItemAction { }

    public enum MeshMode { }

    public enum GraphicsFileType { }

    public enum DropPosition { }

    public enum ConvexMode { }

    public enum ChangeAllAction { }

    /// <summary>
    /// How a created attach frame relates to its item.
    /// </summary>
    public enum AttachMode
    {
        /// <summary>
        /// This is the only member and has the value 0; RequestCreateAttachFrameEvent uses it as
        /// the default mode.
        /// </summary>
        RelativeToWorld
    }
}

namespace BlueFire.Communication.Messaging.Services.RequestResponse
{
    public enum PromptContent { }
}

namespace BlueFire.Communication.Messaging.Services.PickOnCad
{
    public enum PickOnCadMode { }
}

namespace BlueFire.Communication.Messaging.Services.Sensors
{
    public enum AlrinorRemoteButton { }

    public enum AlrinorRemoteAction { }

    public enum ProbeType { }
}

namespace BlueFire.Communication.Messaging.Services.Selection
{
    public enum SelectionType { }
}
