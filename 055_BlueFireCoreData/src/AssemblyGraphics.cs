/*
 * Holds the serializable scene data model and helpers for finding items in a Repository. Item
 * gives every object an Id, a Name and sales data. VisualItem adds geometry, a transform and
 * display flags, and PhysicalItem adds mass and collider settings on top of that. Repository keeps
 * items in separate lists by category. The protobuf contract declares VisualItem and Alignment as
 * Item subtypes, and Primitive and Measurement as VisualItem subtypes. Cloning starts as a shallow
 * copy in Item, and VisualItem then deep-copies its transform and its primitive lists.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using ProtoBuf;

namespace BlueFire.Core.Data
{
  [Serializable]
  public class Group : Item
  {
    #region Public Properties
    public bool IsImported { get; set; }

    /// <summary>
    /// GetReflectors looks into these children one level deep and does not search groups nested
    /// inside groups.
    /// </summary>
    public List<Item> Children { get; set; } = new List<Item>();
    #endregion Public Properties
  }

  [Serializable]
  [ProtoContract]
  [ProtoInclude(10, typeof(VisualItem))]
  [ProtoInclude(11, typeof(Alignments.Alignment))]
  public class Item
  {
    #region Public Properties
    [ProtoMember(1)]
    public LanreFen.BlueFire.Core.Data.BfKey Id { get; set; } = new LanreFen.BlueFire.Core.Data.BfKey(Guid.NewGuid());

    [ProtoMember(2)]
    public string Name { get; set; }

    [ProtoMember(3)]
    public Sales.SalesInfo SalesInfo { get; set; }
    #endregion Public Properties

    #region Public Methods
    public virtual Item Clone()
    {
      // MemberwiseClone is shallow, so reference-typed members such as SalesInfo are shared by the
      // original and the copy unless a subclass replaces them, as VisualItem does.
      return (Item)this.MemberwiseClone();
    }
    #endregion Public Methods
  }

  [Serializable]
  public class MetrologyInfo : Item
  {
    public MetrologyType MetrologyType { get; set; }
    public string MetrologyProjectPath { get; set; }
    public string PolyWorksProjectName { get; set; }
  }

  [Serializable]
  public class PhysicalItem : VisualItem
  {
    #region Public Properties
    public double Mass { get; set; }

    public LanreFen.BlueFire.Core.Math.Vector CenterOfGravity { get; set; } = LanreFen.BlueFire.Core.Math.Vector.Zero;

    public bool IsColliding { get; set; }

    public LanreFen.BlueFire.Core.Data.Collision.ColliderType ColliderType { get; set; } = LanreFen.BlueFire.Core.Data.Collision.ColliderType.Box;

    public bool IsColliderEnabled { get; set; } = true;

    public double ColliderClearance { get; set; }

    public List<LanreFen.BlueFire.Core.Data.BfKey> CollisionsToIgnore { get; set; } =
      new List<LanreFen.BlueFire.Core.Data.BfKey>();

    public bool IgnoreFloorCollisions { get; set; }
    #endregion Public Properties
  }

  [Serializable]
  public class Repository : Item
  {
    #region Public Properties
    /// <summary>
    /// This is read once at construction, and the ?. makes it null when there is no entry assembly.
    /// </summary>
    public string Version { get; set; } = System.Reflection.Assembly.GetEntryAssembly()?.GetName().Version.ToString();

    /// <summary>
    /// Newtonsoft skips this list, so after JSON loading it is the empty list from the initializer;
    /// the same holds for PointClouds.
    /// </summary>
    [Newtonsoft.Json.JsonIgnore]
    public List<Item> TemporaryObjects { get; set; } = new List<Item>();

    public List<Item> Lights { get; set; } = new List<Item>();

    public List<Item> Parts { get; set; } = new List<Item>();

    public List<Item> Fixtures { get; set; } = new List<Item>();

    public List<Item> CellItems { get; set; } = new List<Item>();

    public List<Item> Features { get; set; } = new List<Item>();

    public List<Item> Machines { get; set; } = new List<Item>();

    public List<Item> Sensors { get; set; } = new List<Item>();

    public List<Item> SecurityDevices { get; set; } = new List<Item>();

    public List<Item> Programs { get; set; } = new List<Item>();

    public List<Item> Targets { get; set; } = new List<Item>();

    public List<Item> Workspaces { get; set; } = new List<Item>();

    public Workstation.Workstation Workstation { get; set; } = new Workstation.Workstation();

    public PLC.PLC PLC { get; set; } = new PLC.PLC();

    public List<Item> Measurements { get; set; } = new List<Item>();

    [Newtonsoft.Json.JsonIgnore]
    public List<Item> PointClouds { get; set; } = new List<Item>();

    public List<Item> ReportItems { get; set; } = new List<Item>();

    public MetrologyInfo MetrologyInfo { get; set; } = new MetrologyInfo();
    #endregion Public Properties
  }

  public static class RepositoryExtensions
  {
    #region Public Methods
    /// <summary>
    /// Only Fixture and Machine items are stored, and any other item type is dropped without an
    /// error.
    /// </summary>
    public static void AddItem(this Repository repository, Item item)
    {
      if (item is Fixtures.Fixture)
        repository.Fixtures.Add(item);
      else if (item is Machines.Machine)
        repository.Machines.Add(item);
    }

    public static IEnumerable<Tools.Tracker.Reflector> GetReflectors(this Repository repository)
    {
      // Collects reflectors that sit directly inside a Group in Targets.
      var groupTargets = repository.Targets.OfType<Group>().SelectMany(gr => gr.Children.OfType<Tools.Tracker.Reflector>());
      // Union drops duplicates, so a reflector listed both at top level and inside a group is
      // returned once.
      return repository.Targets.OfType<Tools.Tracker.Reflector>().Union(groupTargets);
    }
    #endregion Public Methods

    public static IEnumerable<Cell.CellItem> GetCellItems(this Repository repository)
    {
      // Works like GetReflectors, but flattens CellItemGroup children one level into the top-level
      // cell items.
      var groupCell = repository.CellItems.OfType<Cell.CellItemGroup>().SelectMany(gr => gr.Children.OfType<Cell.CellItem>());
      return repository.CellItems.OfType<Cell.CellItem>().Union(groupCell);
    }
  }


  [Serializable]
  [ProtoContract]
  [ProtoInclude(32, typeof(Primitives.Primitive))]
  [ProtoInclude(33, typeof(Measurements.Measurement))]
  public class VisualItem : Item, Interfaces.IVisual
  {
    #region Public Properties
    /// <summary>
    /// OverwriteList makes protobuf-net replace the list on deserialization instead of appending to
    /// the empty list from the initializer.
    /// </summary>
    [ProtoMember(1, OverwriteList = true)]
    public List<Primitives.Primitive> Primitives { get; set; } = new List<Primitives.Primitive>();

    [ProtoMember(2, OverwriteList = true)]
    public List<Primitives.Primitive> SnappingPrimitives { get; set; } = new List<Primitives.Primitive>();

    [ProtoMember(3)]
    public LanreFen.BlueFire.Core.Math.Transform Transform { get; set; }

    [ProtoMember(4)]
    public LanreFen.BlueFire.Core.Data.Material Material { get; set; } = LanreFen.BlueFire.Core.Data.Material.CreateNormalMaterial();

    [ProtoMember(5)]
    public VisibilityStyle VisibilityStyle { get; set; }

    [ProtoMember(6)]
    public LanreFen.BlueFire.Core.Data.Color Color { get; set; }

    /// <summary>
    /// Because of DefaultValue(true), protobuf-net omits true and writes false, so a false value
    /// survives a round trip even though the initializer sets true.
    /// </summary>
    [DefaultValue(true)]
    [ProtoMember(7, DataFormat = DataFormat.Default)]
    public bool CanDrag { get; set; } = true;

    [DefaultValue(true)]
    [ProtoMember(8, DataFormat = DataFormat.Default)]
    public bool IsVisible { get; set; } = true;

    [ProtoMember(9)]
    public bool IsTransparent { get; set; }

    [ProtoMember(10)]
    public bool ShowCoordinatesFrame { get; set; }

    [ProtoMember(11)]
    public LanreFen.BlueFire.Core.Data.BfKey PhysicalParent { get; set; }

    [ProtoMember(12)]
    public Alignments.Alignment Alignment { get; set; }

    /// <summary>
    /// New visual items start on the CellMachinesMetrology layer unless this is assigned.
    /// </summary>
    [ProtoMember(13)]
    public GraphicLayer Layer { get; set; } = GraphicLayer.CellMachinesMetrology;

    [ProtoMember(14)]
    public LanreFen.BlueFire.Core.Data.Color CommandColor { get; set; }
    #endregion Public Properties

    #region Public Methods
    /// <summary>
    /// Starts from Item's shallow copy and then replaces the members that must not be shared;
    /// Alignment, Material and the other references stay shared with the original.
    /// </summary>
    public override Item Clone()
    {
      var visualItem = (VisualItem)base.Clone();
      // Transform has no initializer, so a null transform is left null in the clone.
      visualItem.Transform = Transform?.Clone();
      // New lists are needed because the memberwise copy would otherwise point at the original's
      // List instances, and adding or removing primitives would change both objects.
      visualItem.Primitives = new List<Primitives.Primitive>();
      visualItem.SnappingPrimitives = new List<Primitives.Primitive>();
      foreach (var primitive in Primitives)
      {
        // Each primitive is cloned separately, so editing a primitive in the clone leaves the
        // original unchanged.
        visualItem.Primitives.Add((Primitives.Primitive)primitive.Clone());
      }

      foreach (var snappingPrimitive in SnappingPrimitives)
      {
        visualItem.SnappingPrimitives.Add((Primitives.Primitive)snappingPrimitive.Clone());
      }

      return visualItem;
    }
    #endregion Public Methods
  }

}
