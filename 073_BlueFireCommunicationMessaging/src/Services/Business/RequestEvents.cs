/*
 * Defines request events that ask for business actions such as construction, creation, deletion,
 * display and alignment. Most derive from BusinessEvent and pass the item they act on to the base
 * constructor; a few pass null or derive from ServiceEvent and carry no target. Constructors
 * marked JsonConstructor are the ones Json.NET uses, binding parameters to properties by matching
 * names. Parameters tagged with JsonProperty("ActOnItemId") receive the serialized ActOnItemId
 * value even though their own names differ. Payload that is not a constructor parameter is left at
 * its default until set through a setter.
 */
namespace BlueFire.Communication.Messaging.Services.Business
{
    using System;
    using System.Collections;
    using System.Collections.Generic;

    using BlueFire.Core.Data.Cell;
    using LanreFen.BlueFire.Core.Data.Measurements;
    using BlueFire.Core.Data.Modelling.Joints;

    using LanreFen.BlueFire.Core.Data;
    using LanreFen.BlueFire.Core.Data.Machines;
    using Core = LanreFen.BlueFire.Core.Data;
    using Modelling = BlueFire.Core.Data.Modelling;
    using BfCore = BlueFire.Core.Data.Primitives;

    using BlueFire.Communication.Messaging.Services.Reporting;

    using BlueFire.Core.Data;
    using BlueFire.Core.Data.Features;
    using BlueFire.Core.Data.Features.Behaviours;
    using BlueFire.Core.Data.Machines.DhTables;
    using BlueFire.Core.Data.Primitives;
    using BlueFire.Core.Data.Tools.Tracker;

    using Newtonsoft.Json;

    using LanreFen.BlueFire.Core.Math;

    /// <inheritdoc />
    [Serializable]
    public class RequestConstructFeatureEvent : BusinessEvent
    {
        /// <summary>
        /// Json.NET binds feature1, feature2 and constructionMode to the properties of the same
        /// names. This event carries the primitives themselves, not keys.
        /// </summary>
        [JsonConstructor]
        public RequestConstructFeatureEvent(
            BfCore.Primitive feature1,
            BfCore.Primitive feature2,
            ConstructionMode constructionMode)
        {
            this.Feature1 = feature1;
            this.Feature2 = feature2;
            this.ConstructionMode = constructionMode;
        }

        public BfCore.Primitive Feature1 { get; set; }
        public BfCore.Primitive Feature2 { get; set; }
        public ConstructionMode ConstructionMode { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestConstructFrameEvent : BusinessEvent
    {
        /// <summary>
        /// Refers to existing items by key. The preview variant below carries full primitives
        /// instead.
        /// </summary>
        [JsonConstructor]
        public RequestConstructFrameEvent(
            BfKey primary, 
            BfKey secondary, 
            BfKey origin,
            FrameBehaviour behaviour)
        {
            this.Primary = primary;
            this.Secondary = secondary;
            this.Origin = origin;
            this.Behaviour = behaviour;
        }

        public BfKey Primary { get; set; }
        public BfKey Secondary { get; set; }
        public BfKey Origin { get; set; }
        public FrameBehaviour Behaviour { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestConstructPreviewFrameEvent : BusinessEvent
    {
        /// <summary>
        /// Takes whole primitives rather than keys, so the frame can be built from geometry without
        /// stored items.
        /// </summary>
        [JsonConstructor]
        public RequestConstructPreviewFrameEvent(
            BfCore.Primitive primary,
            BfCore.Primitive secondary,
            BfCore.Primitive origin,
            FrameBehaviour behaviour)
        {
            this.Primary = primary;
            this.Secondary = secondary;
            this.Origin = origin;
            this.Behaviour = behaviour;
        }

        public BfCore.Primitive Primary { get; set; }
        public BfCore.Primitive Secondary { get; set; }
        public BfCore.Primitive Origin { get; set; }
        public FrameBehaviour Behaviour { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestCreateAttachFrameEvent : BusinessEvent
    {
        /// <summary>
        /// Mode defaults to AttachMode.RelativeToWorld when the caller omits it.
        /// </summary>
        public RequestCreateAttachFrameEvent(BfKey actOnItemId, Transform absoluteTransform, AttachMode mode = AttachMode.RelativeToWorld) : base(actOnItemId)
        {
            this.AbsoluteTransform = absoluteTransform;
            this.Mode = mode;
        }

        public Transform AbsoluteTransform { get; set; }
        public AttachMode Mode { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestCreateFeatureEvent : BusinessEvent
    {
        /// <summary>
        /// This is the overload Json.NET uses, so a deserialized request always has PartId filled
        /// from its data.
        /// </summary>
        [JsonConstructor]
        public RequestCreateFeatureEvent(BfKey partId, Type dataType, bool createNominal = true)
        {
            this.CreateNominal = createNominal;
            this.DataType = dataType;
            this.PartId = partId;
        }

        /// <summary>
        /// PartId is left at its default null here; CreateNominal still defaults to true.
        /// </summary>
        public RequestCreateFeatureEvent(Type dataType, bool createNominal = true)
        {
            this.CreateNominal = createNominal;
            this.DataType = dataType;
        }

        public bool CreateNominal { get; set; }
        public Type DataType { get; set; }
        public BfKey PartId { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestCreateMachineEvent : BusinessEvent
    {
        /// <summary>
        /// Table is not a parameter, so it stays null unless set afterwards; on deserialization
        /// Json.NET fills it through its setter.
        /// </summary>
        [JsonConstructor]
        public RequestCreateMachineEvent(MachineType machineType)
        {
            this.MachineType = machineType;
        }

        public DhTable Table { get; set;  }
        public MachineType MachineType { get; set; }

    }

    /// <inheritdoc />
    [Serializable]
    public class RequestCreateReflectorFromStaticPoint : BusinessEvent
    {
        /// <summary>
        /// The JsonProperty attribute lets the serialized ActOnItemId value reach this parameter,
        /// which is forwarded to the base as the target.
        /// </summary>
        public RequestCreateReflectorFromStaticPoint([JsonProperty("ActOnItemId")] BfKey staticPoint) : base(staticPoint)
        {
        }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestCreateReportItem : BusinessEvent
    {
        [JsonConstructor]
        public RequestCreateReportItem(BfKey feature1, BfKey feature2, MeasurementMode mode)
        {
            this.Feature1 = feature1;
            this.Feature2 = feature2;
            this.Mode = mode;
        }
        

        /// <summary>
        /// The single-feature form leaves Feature2 at null.
        /// </summary>
        public RequestCreateReportItem(BfKey feature1, MeasurementMode mode)
        {
            this.Feature1 = feature1;
            this.Mode = mode;
        }

        public MeasurementMode Mode { get; set; }

        public BfKey Feature1 { get; set; }

        public BfKey Feature2 { get; set; }

        /// <summary>
        /// Neither offset is set by a constructor, so both stay at their defaults unless assigned.
        /// </summary>
        public Transform Offset1 { get; set; }

        public Transform Offset2 { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestCreateReportPrimitiveItem : BusinessEvent
    {
        [JsonConstructor]
        public RequestCreateReportPrimitiveItem(
            Primitive feature1,
            Primitive feature2,
            MeasurementMode mode)
        {
            this.Feature1 = feature1;
            this.Feature2 = feature2;
            this.Mode = mode;
        }

        public MeasurementMode Mode { get; set; }

        public Primitive Feature1 { get; set; }

        public Primitive Feature2 { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestCreateSnappingFrameEvent : BusinessEvent
    {
        /// <summary>
        /// Mode defaults to SnappingMode.Absolute.
        /// </summary>
        public RequestCreateSnappingFrameEvent(BfKey actOnItemId, Transform absoluteTransform, SnappingMode mode = SnappingMode.Absolute) : base(actOnItemId)
        {
            this.AbsoluteTransform = absoluteTransform;
            this.Mode = mode;
        }

        public Transform AbsoluteTransform { get; set; }

        public SnappingMode Mode { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestCreateToolEvent : BusinessEvent
    {
        /// <summary>
        /// Starts as an empty list, so callers can add entries without a null check. Each entry
        /// pairs an Adapter with an int.
        /// </summary>
        public List<Tuple<Adapter, int>> Adapters { get; set; } = new List<Tuple<Adapter, int>>();

        /// <summary>
        /// The robot key travels as ActOnItemId. ToolType and Name are set after construction.
        /// </summary>
        public RequestCreateToolEvent([JsonProperty("ActOnItemId")] BfKey robotId) : base(robotId) { }

        public Type ToolType { get; set; }
        public string Name { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestDeleteEvent : BusinessEvent
    {
        /// <summary>
        /// Passes a new Guid to the base for every new request, so two delete requests for the same
        /// item still carry different values; read back from JSON, a request keeps its own.
        /// </summary>
        [JsonConstructor]
        public RequestDeleteEvent([JsonProperty("ActOnItemId")] BfKey itemId, Guid? requestId = null) : base(itemId, requestId ?? Guid.NewGuid())
        {
        }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestDocumentationEvent : BusinessEvent
    {
        /// <summary>
        /// A null argument leaves DirectHelpString null.
        /// </summary>
        [JsonConstructor]
        public RequestDocumentationEvent(string directHelpString = null)
        {
            this.DirectHelpString = directHelpString;
        }

        public string DirectHelpString { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestDropEvent : BusinessEvent
    {
        /// <summary>
        /// Clone defaults to false. ListName is not a parameter and stays null unless set
        /// afterwards.
        /// </summary>
        [JsonConstructor]
        public RequestDropEvent(BfKey actOnItemId, List<BfKey> dropItems, DropPosition position, bool clone = false) : base(actOnItemId)
        {
            this.Clone = clone;
            this.DropItems = dropItems;
            this.Position = position;
        }
        
        public bool Clone { get; set; }

        public List<BfKey> DropItems { get; set; }

        public DropPosition Position { get; set; }

        public string ListName { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestExportGraphicsFile : BusinessEvent
    {
        /// <summary>
        /// FileType and FileName have no setters, so they are fixed once the constructor returns.
        /// </summary>
        public RequestExportGraphicsFile([JsonProperty("ActOnItemId")] BfKey id, string fileName, GraphicsFileType fileType) : base(id)
        {
            this.FileName = fileName;
            this.FileType = fileType;
        }

        public GraphicsFileType FileType { get; }

        public string FileName { get; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestLinkManipulationsEvent : BusinessEvent
    {
        [JsonConstructor]
        public RequestLinkManipulationsEvent(BfKey actOnItemId, LinkManipulations action) : base(actOnItemId)
        {
            this.Action = action;
        }

        public LinkManipulations Action { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestListChangeAllEvent : BusinessEvent
    {
        [JsonConstructor]
        public RequestListChangeAllEvent(BfKey actOnItemId, string listName, ChangeAllAction action) : base(actOnItemId)
        {
            this.ListName = listName;
            this.Action = action;
        }

        /// <summary>
        /// ListName has no setter and is fixed at construction, while Action can still be changed.
        /// </summary>
        public string ListName { get; }

        public ChangeAllAction Action { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestLoadEvent : BusinessEvent
    {
        /// <summary>
        /// The parameter name differs from the property, so JsonProperty maps it to ActOnItemId.
        /// ItemsToLoad keeps the given sequence without copying it.
        /// </summary>
        [JsonConstructor]
        public RequestLoadEvent([JsonProperty("ActOnItemId")] BfKey actoOnItem, IEnumerable<Item> itemsToLoad)
            : base(actoOnItem)
        {
            this.ItemsToLoad = itemsToLoad;
        }

        public IEnumerable<Item> ItemsToLoad { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestMultiItemActionEvent : BusinessEvent
    {
        /// <summary>
        /// Passes null as the target because the event covers the list of Items rather than a
        /// single item.
        /// </summary>
        [JsonConstructor]
        public RequestMultiItemActionEvent(List<BfKey> items, MultiItemAction action) : base(null)
        {
            this.Items = items;
            this.Action = action;
        }
        
        public MultiItemAction Action { get; set; }

        public List<BfKey> Items { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestOpenMetrologyEvent : BusinessEvent
    {
        /// <summary>
        /// Has no target item. MetrologyType and ProjectFilePath are filled only through their
        /// setters.
        /// </summary>
        [JsonConstructor]
        public RequestOpenMetrologyEvent() : base(null)
        {
        }

        public MetrologyType MetrologyType { get; set; }

        public string ProjectFilePath { get; set; }
    }

    [Serializable]
    public class RequestPatternCloneEvent : BusinessEvent
    {
        /// <summary>
        /// Only the source item is a parameter; every pattern setting below is set afterwards.
        /// </summary>
        [JsonConstructor]
        public RequestPatternCloneEvent(BfKey actOnItemId) : base(actOnItemId)
        {
        }

        public bool Rotate { get; set; }

        /// <summary>
        /// Stays at 0 unless assigned.
        /// </summary>
        public int NumCopies { get; set; }

        public double TranslationOffset { get; set; }

        public double RotationOffset { get; set; }

        public Axis Axis { get; set; }

        public bool InWorldCoordiantes { get; set; }

        /// <summary>
        /// Used together with Axis and InWorldCoordiantes, all of which are set only after
        /// construction.
        /// </summary>
        public Transform AbsoluteRotationPoint { get; set; }


    }

    public class RequestQuickAlignRobotEvent : BusinessEvent
    {
        /// <summary>
        /// Starts empty. Each tuple pairs two transforms.
        /// </summary>
        public List<Tuple<Transform, Transform>> Poses { get; set; } = new List<Tuple<Transform, Transform>>();

        public RequestQuickAlignRobotEvent([JsonProperty("ActOnItemId")] BfKey robot) : base(robot)
        {
        }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestRecalculateEvent : BusinessEvent
    {
        [JsonConstructor]
        public RequestRecalculateEvent(BfKey actOnItemId) : base(actOnItemId)
        {
        }
    }

    /// <summary>
    /// Derives from ServiceEvent rather than BusinessEvent and carries no data.
    /// </summary>
    [Serializable]
    public class RequestRemoveResultsEvent : ServiceEvent
    {
        public RequestRemoveResultsEvent()
        { }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestRestoreDefaultGraphicsEvent : BusinessEvent
    {
        public RequestRestoreDefaultGraphicsEvent(BfKey actOnItemId) : base(actOnItemId)
        {
        }
        
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestReverseMeasurementDirectionEvent : BusinessEvent
    {
        public RequestReverseMeasurementDirectionEvent(BfKey actOnItemId) : base(actOnItemId)
        {
        }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestReversePrimitiveEvent : BusinessEvent
    {
        public RequestReversePrimitiveEvent(BfKey actOnItemId) : base(actOnItemId)
        {
        }
    }

    [Serializable]
    public class RequestRunAutomaticProgramAdjustmentEvent : BusinessEvent
    {
        public RequestRunAutomaticProgramAdjustmentEvent(BfKey actOnItemId) : base(actOnItemId)
        {
        }
    }

    [Serializable]
    public class RequestSetProjectionPlane : BusinessEvent
    {
        /// <summary>
        /// Carries two keys: the item to change, passed to the base, and the plane to apply to it.
        /// </summary>
        public RequestSetProjectionPlane(BfKey actOnItemId, BfKey newProjectionPlane) : base(actOnItemId)
        {
            this.NewProjectionPlane = newProjectionPlane;
        }

        public BfKey NewProjectionPlane { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestSetRobotCalibrationParametersEvent : ServiceEvent
    {
        /// <summary>
        /// All members are set after the parameterless constructor, so each flag is false and each
        /// key null until assigned.
        /// </summary>
        public BfKey Robot { get; set; }
        public BfKey Tool { get; set; }

        public bool CalibrateRobotBase { get; set; }

        public bool CalibrateTool { get; set; }

        public bool GeometricCalibration { get; set; }

        public bool Elasticities { get; set; }

        public bool MasteringZeroPosition { get; set; }

        public bool GearRatios { get; set; }

        public RequestSetRobotCalibrationParametersEvent()
        { }
    }

    [Serializable]
    public class RequestShowBoundingBoxEvent : BusinessEvent
    {
        /// <summary>
        /// The nested BoxMode enum selects which box is shown.
        /// </summary>
        public RequestShowBoundingBoxEvent(BfKey actOnItemId, BoxMode mode) : base(actOnItemId)
        {
            this.Mode = mode;
        }

        public BoxMode Mode { get; set; }

        /// <summary>
        /// Because it is nested, code elsewhere refers to it as
        /// RequestShowBoundingBoxEvent.BoxMode.
        /// </summary>
        public enum BoxMode { Exact, Approximated, Partitioned }
    }
    
    /// <inheritdoc />
    [Serializable]
    public class RequestShowCollisionTreeEvent : BusinessEvent
    {
        public RequestShowCollisionTreeEvent(BfKey actOnItemId) : base(actOnItemId)
        {
        }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestShowConvexEvent : BusinessEvent
    {
        public RequestShowConvexEvent(BfKey actOnItemId, ConvexMode mode) : base(actOnItemId)
        {
            this.Mode = mode;
        }

        public ConvexMode Mode { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestShowMeshEvent : BusinessEvent
    {
        public RequestShowMeshEvent(BfKey actOnItemId, MeshMode mode) : base(actOnItemId)
        {
            this.Mode = mode;
        }

        public MeshMode Mode { get; set; }
    }

    /// <inheritdoc />
    [Serializable]
    public class RequestTransformUpdateEvent : BusinessEvent
    {
        /// <summary>
        /// Has no target item and carries only the transform.
        /// </summary>
        public RequestTransformUpdateEvent(Transform transform) : base(null)
        {
            this.Transform = transform;
        }

        public Transform Transform { get; set; }
    }
    
    /// <inheritdoc />
    [Serializable]
    public class RequestUnassignEvent : BusinessEvent
    {
        [JsonConstructor]
        public RequestUnassignEvent(BfKey actOnItemId) : base(actOnItemId)
        {
        }
    }

    [Serializable]
    public class RequestAddTargetToGroupEvent : BusinessEvent
    {
        /// <summary>
        /// This is the constructor Json.NET uses; the group key binds to ActOnItemId and only
        /// TargetPosition is set here.
        /// </summary>
        [JsonConstructor]
        public RequestAddTargetToGroupEvent([JsonProperty("ActOnItemId")] BfKey group, Transform targetPosition) : base(group)
        {
            TargetPosition = targetPosition;
        }

        /// <summary>
        /// Chains to the two-argument constructor first, then sets the reflector and tooling types.
        /// </summary>
        public RequestAddTargetToGroupEvent(BfKey group, Transform targetPosition, ReflectorType type, ToolingType toolingType) : this(group, targetPosition)
        {
            ReflectorType = type;
            ToolingType = toolingType;
        }
        
        /// <summary>
        /// Runs both shorter constructors in turn, then adds the physical parent; ExistingTarget
        /// defaults to null.
        /// </summary>
        public RequestAddTargetToGroupEvent(BfKey group, Transform targetPosition, BfKey physicalParent, ReflectorType type, ToolingType toolingType, BfKey existingTarget = null): this(group, targetPosition, type, toolingType)
        {
            PhysicalParent = physicalParent;
            ExistingTarget = existingTarget;
        }

        public Transform TargetPosition { get; set; }

        public ReflectorType ReflectorType { get; set; }

        public ToolingType ToolingType { get; set; }

        /// <summary>
        /// No constructor sets ReflectorCategory, so it stays at its default unless assigned.
        /// </summary>
        public ReflectorCategory ReflectorCategory { get; set; }

        public BfKey PhysicalParent { get; set; }

        public BfKey ExistingTarget { get; set; }


    }

    
}
