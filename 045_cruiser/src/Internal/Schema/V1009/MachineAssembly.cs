/*
 * A machine assembly: a hardware assembly keyed by its own reference in "_id". The machine, the
 * active tool, mounted magazines and mounted qualification gauges are all entries of the inherited
 * Instances dictionary, while the accessible volume and home position live in the inherited
 * Attributes dictionary. Typed properties read and write those entries under fixed string keys.
 * Mounted magazines and gauges are keyed by their assembly reference's string form and carry the
 * mounted object as an attribute of that entry. Persistence runs through four static delegates
 * that must be assigned before Create, Read, Update or Delete is called.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using cruiser.generated;
using cruiser.lanrefen.mg.v1_0_0;
using cruiser.lanrefen.vm.v1_0_0;
using Internal.Schema.V1009.Exceptions;
using Newtonsoft.Json;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.st.v1_0_0;

namespace Internal.Schema.V1009
{
	public class MachineAssembly : HardwareAssembly, IRefable
  {
	  [JsonIgnore]
	  public SdcRef Ref => MachineAssemblyRef;

	  /// <summary>
	  /// Leaves every property at its default, and nothing here adds the machine entry that
	  /// MachineRef's getter indexes directly.
	  /// </summary>
	  private MachineAssembly()
	  {
	  }

	  /// <summary>
	  /// Setting ActiveToolAssemblyRef to Empty removes any active-tool entry. Setting MachineRef
	  /// to Empty writes a real entry, so the MachineRef getter can be read straight away.
	  /// </summary>
	  public MachineAssembly(MachineAssemblyRef machineAssemblyRef)
    {
      ActiveToolAssemblyRef = ToolAssemblyRef.Empty;
      MachineAssemblyRef = machineAssemblyRef;
      MachineRef = SdcMachineRef.Empty;
      LastModifiedTimestamp = new SdcTimestamp();
    }

    /// <summary>
    /// Reading the source's AccessibleVolume adds an empty volume attribute to the source if it had
    /// none. Both AccessibleVolume and MachineRef are then written back through their setters.
    /// </summary>
    public MachineAssembly(MachineAssembly machineAssembly) : base(machineAssembly)
    {
      MachineAssemblyRef = machineAssembly.MachineAssemblyRef;
      LastModifiedTimestamp = machineAssembly.LastModifiedTimestamp;
      AccessibleVolume = machineAssembly.AccessibleVolume;
      MachineRef = machineAssembly.MachineRef;
    }

    public override object Clone()
    {
      return new MachineAssembly(this);
    }

    [JsonProperty("_id")]
		public MachineAssemblyRef MachineAssemblyRef { get; set; }
    public SdcTimestamp LastModifiedTimestamp { get; set; }

    private const string _homePosition = "HomePosition";

		[JsonIgnore]
		public ToolAssemblyRef ActiveToolAssemblyRef
		{
			get
			{
				// A missing active-tool entry reads as ToolAssemblyRef.Empty, not as an error.
				if (!Instances.ContainsKey(_activeToolAssembly))
					return ToolAssemblyRef.Empty;

				return new ToolAssemblyRef(Instances[_activeToolAssembly].Component);
			}
			set
			{
				// Null and Empty both mean no active tool: the entry is removed, so the getter
				// then returns Empty.
				if (value == ToolAssemblyRef.Empty || value == null)
				{
					if (Instances.ContainsKey(_activeToolAssembly))
						Instances.Remove(_activeToolAssembly);
				}
				else
				{
					Instances[_activeToolAssembly] = new SdcComponentInstance { Component = value };
				}
			}
		}

		private const string _accessibleVolume = "AccessibleVolume";

		[JsonIgnore]
		public SdcBox AccessibleVolume
		{
			get
			{
				// Even reading creates an empty SdcAccessibleVolume attribute when none exists, so
				// the getter changes Attributes.
				if (!Attributes.ContainsKey(_accessibleVolume))
					Attributes[_accessibleVolume] = new SdcAccessibleVolume();
				// The as cast yields null if the attribute under this key has another type, and
				// the Volume access then throws NullReferenceException.
				return (Attributes[_accessibleVolume] as SdcAccessibleVolume).Volume;
			}
			set
			{
				if (!Attributes.ContainsKey(_accessibleVolume))
					Attributes[_accessibleVolume] = new SdcAccessibleVolume();
				(Attributes[_accessibleVolume] as SdcAccessibleVolume).Volume = value;
			}
		}

		[JsonIgnore]
		public SdcMachineRef MachineRef
		{
			get
			{
				// There is no Empty fallback here: the entry must already exist. The public
				// constructor makes sure of this by setting MachineRef.
				return new SdcMachineRef(Instances[_sdcMachineRef].Component);
			}
			set
			{
				// Object initializers run in order, so the SdcComponentInstanceRef is built from
				// value before the null check. A null value throws, and Instances is left
				// unchanged.
				Instances[_sdcMachineRef] = new SdcComponentInstance
				{
					SdcComponentInstanceRef = new SdcComponentInstanceRef(value),
					Component = value ?? throw new NullReferenceException()
				};
			}
		}

		private const string _qualificationGauge = "QualificationGaugeAssembly";

    /// <summary>
    /// Scans every Instances entry and keeps those whose attributes hold the gauge key. A non-gauge
    /// object under that key throws InvalidDataException. Each yielded object gets its ref copied
    /// from the entry, which changes the stored object. The query runs again on each enumeration.
    /// </summary>
    [JsonIgnore]
    public IEnumerable<MountedQualificationGaugeAssembly> MountedQualificationGauges =>
      Instances.Where(f => f.Value.Attributes.ContainsKey(_qualificationGauge))
        .Select(f =>
        {
          var mountedQualificationGauge
            = f.Value.Attributes[_qualificationGauge] as MountedQualificationGaugeAssembly
              ?? throw new InvalidDataException();
          mountedQualificationGauge.QualificationGaugeAssemblyRef = f.Value.QualificationGaugeAssemblyRef;
          return mountedQualificationGauge;
        });

    /// <summary>
    /// Keys the entry by the gauge ref's string form. Add, unlike the indexer used elsewhere, does
    /// not overwrite an existing key, so mounting the same gauge twice fails.
    /// </summary>
    public void AddMountedQualificationGaugeAssembly(MountedQualificationGaugeAssembly mountedQualificationGaugeAssembly)
    {
      Instances.Add(mountedQualificationGaugeAssembly.QualificationGaugeAssemblyRef.AsString, new SdcComponentInstance
      {
        Component = mountedQualificationGaugeAssembly.QualificationGaugeAssemblyRef,
        Attributes =
        {
          { _qualificationGauge, mountedQualificationGaugeAssembly }
        }
      });
    }

    private const string _magazine = "MagazineAssembly";

    [JsonIgnore]
    public IEnumerable<MountedMagazineAssembly> MountedMagazines =>
      Instances.Where(f => f.Value.Attributes.ContainsKey(_magazine))
        .Select(f =>
        {
          // A null attribute or one of another type fails the pattern and throws
          // InvalidDataException.
          if (f.Value.Attributes[_magazine] is not MountedMagazineAssembly mountedMagazine)
            throw new InvalidDataException();
          mountedMagazine.MagazineAssemblyRef = f.Value.MagazineAssemblyRef;
          return mountedMagazine;
        });

    public void AddMountedMagazineAssembly(MountedMagazineAssembly mountedMagazineAssembly)
    {
      Instances.Add(mountedMagazineAssembly.MagazineAssemblyRef.AsString, new SdcComponentInstance
      {
        Component = mountedMagazineAssembly.MagazineAssemblyRef,
        Attributes =
        {
          { _magazine, mountedMagazineAssembly }
        }
      });
    }

    /// <summary>
    /// Removes only when a currently mounted magazine has the same ref. The key removed is the
    /// ref's string form, the same key AddMountedMagazineAssembly used.
    /// </summary>
    public void RemoveMountedMagazine(MountedMagazineAssembly mountedMagazineAssembly)
    {
      if(MountedMagazines.Any(tool => tool.MagazineAssemblyRef == mountedMagazineAssembly.MagazineAssemblyRef))
        Instances.Remove(mountedMagazineAssembly.MagazineAssemblyRef.AsString);
    }

    /// <summary>
    /// Same check-then-remove as for magazines, keyed by the gauge ref's string form.
    /// </summary>
    public void RemoveMountedQualificationGauge(MountedQualificationGaugeAssembly mountedQualificationGaugeAssembly)
    {
      if (MountedQualificationGauges.Any(tool =>
            tool.QualificationGaugeAssemblyRef == mountedQualificationGaugeAssembly.QualificationGaugeAssemblyRef))
        Instances.Remove(mountedQualificationGaugeAssembly.QualificationGaugeAssemblyRef.AsString);
    }

	  private const string _activeToolAssembly = "ActiveToolAssembly";

	  [JsonIgnore]
	  public SdcWellKnownPosition HomePosition
	  {
		  get
		  {
			  // Returns null, not an empty position, when no home position is stored, and also
			  // when the attribute has another type. There is no setter here.
			  if (!Attributes.ContainsKey(_homePosition))
				  return null;

			  return Attributes[_homePosition] as SdcWellKnownPosition;
		  }
	  }

	  private const string _sdcMachineRef = "SdcMachineRef";

	  /// <summary>
	  /// Common JSON type information for this object
	  /// </summary>
	  protected override string SdcJsonType => "Internal.Schema.V1009.MachineAssembly";

	  /// <summary>
	  /// Static handler shared by all instances. Create throws CreatorNotConfiguredException while
	  /// it is null.
	  /// </summary>
	  [JsonIgnore]
    public static Func<MachineAssembly, Task<bool>> Creator { private get; set; }

    public async Task<bool> Create()
    {
      if (Creator == null)
        throw new CreatorNotConfiguredException<MachineAssembly>();
      return await Creator(this);
    }

    [JsonIgnore]
    public static Func<MachineAssemblyRef, Task<MachineAssembly>> Reader { private get; set; }

    public static async Task<MachineAssembly> Read(MachineAssemblyRef Ref)
    {
      if (Reader == null)
        throw new ReaderNotConfiguredException<MachineAssembly>();
      return await Reader(Ref);
    }

    [JsonIgnore]
    public static Func<MachineAssembly, Task<bool>> Updater { private get; set; }

    public async Task<bool> Update()
    {
      if (Updater == null)
        throw new UpdaterNotConfiguredException<MachineAssembly>();
      return await Updater(this);
    }

    [JsonIgnore]
    public static Func<MachineAssemblyRef, Task<bool>> Deleter { private get; set; }

    public static async Task<bool> Delete(MachineAssemblyRef Ref)
    {
      if (Deleter == null)
        throw new DeleterNotConfiguredException<MachineAssembly>();
      return await Deleter(Ref);
    }
  }
}
