/*
 * A magazine assembly: a hardware assembly keyed by its own reference in "_id" and linked to a
 * machine assembly. The magazine it models and the tool in each garage are entries of the
 * inherited Instances dictionary. Garage entries use keys from SdcMagazine.GetGarageKey. Methods
 * that walk the garages first dereference MagazineRef asynchronously to learn GarageCount, then
 * check garages 1 through that count. Persistence runs through four static delegates that must be
 * assigned before Create, Read, Update or Delete is called.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using cruiser.generated;
using cruiser.lanrefen.vm.v1_0_0;
using Internal.Schema.V1009.Exceptions;
using Newtonsoft.Json;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.st.v1_0_0;

namespace Internal.Schema.V1009
{
	public class MagazineAssembly : HardwareAssembly, IRefable
  {
    [JsonIgnore]
    public SdcRef Ref => MagazineAssemblyRef;

    /// <summary>
    /// Common JSON type information for this object
    /// </summary>
    protected override string SdcJsonType => "Internal.Schema.V1009.MagazineAssembly";

    [JsonIgnore]
		public static Func<MagazineAssembly, Task<bool>> Creator { private get; set; }

    public async Task<bool> Create()
    {
      if (Creator == null)
        throw new CreatorNotConfiguredException<MagazineAssembly>();
      return await Creator(this);
    }

    [JsonIgnore]
		public static Func<MagazineAssemblyRef, Task<MagazineAssembly>> Reader { private get; set; }

    public static async Task<MagazineAssembly> Read(MagazineAssemblyRef Ref)
    {
      if (Reader == null)
        throw new ReaderNotConfiguredException<MagazineAssembly>();
      return await Reader(Ref);
    }

    [JsonIgnore]
		public static Func<MagazineAssembly, Task<bool>> Updater { private get; set; }

    public async Task<bool> Update()
    {
      if (Updater == null)
        throw new UpdaterNotConfiguredException<MagazineAssembly>();
      return await Updater(this);
    }

    [JsonIgnore]
		public static Func<MagazineAssemblyRef, Task<bool>> Deleter { private get; set; }

    public static async Task<bool> Delete(MagazineAssemblyRef Ref)
    {
      if (Deleter == null)
        throw new DeleterNotConfiguredException<MagazineAssembly>();
      return await Deleter(Ref);
    }


    [JsonProperty("_id")]
    public MagazineAssemblyRef MagazineAssemblyRef { get; set; } = new MagazineAssemblyRef();
    public MachineAssemblyRef MachineAssemblyRef { get; set; }

    /// <summary>
    /// No magazine entry is added, so MagazineRef reads Empty until it is set.
    /// </summary>
    public MagazineAssembly(MachineAssemblyRef machineAssemblyRef)
		{
			MachineAssemblyRef = machineAssemblyRef;
		}

		/// <summary>
		/// Used by Clone. It copies the base state and both references.
		/// </summary>
		public MagazineAssembly(MagazineAssembly other) : base(other)
		{
			MagazineAssemblyRef = other.MagazineAssemblyRef;
			MachineAssemblyRef = other.MachineAssemblyRef;
		}

		public override object Clone()
		{
			return new MagazineAssembly(this);
		}

		public SdcTimestamp LastModifiedTimestamp { get; set; }

    private const string _magazineRef = "MagazineRef";

    [JsonIgnore]
    public SdcMagazineRef MagazineRef
    {
      get
      {
        if (!Instances.ContainsKey(_magazineRef))
          return SdcMagazineRef.Empty;
        return new SdcMagazineRef(Instances[_magazineRef].Component);
      }
      set
      {
        // Empty clears the entry so the getter falls back to Empty. Any other value replaces the
        // stored magazine.
        if (value == SdcMagazineRef.Empty)
        {
          if (Instances.ContainsKey(_magazineRef))
            Instances.Remove(_magazineRef);
        }
        else
        {
          Instances[_magazineRef] = new SdcComponentInstance
          {
            Component = value
          };
        }
      }
    }

    /// <summary>
    /// Removes the garage's entry without dereferencing the magazine or checking the number against
    /// GarageCount. An absent key is simply not removed.
    /// </summary>
    public void EmptyGarage(uint garageNumber)
    {
      var garageKey = SdcMagazine.GetGarageKey(garageNumber);
      Instances.Remove(garageKey);
    }

    /// <summary>
    /// Garages are numbered from 1, and empty ones are left out. With 4 garages and tools only in 1
    /// and 3, the dictionary holds keys 1 and 3.
    /// </summary>
    public async Task<Dictionary<uint, ToolAssemblyRef>> GetContentsOfGaragesAsync()
    {
      var result = new Dictionary<uint, ToolAssemblyRef>();
      var magazine = await MagazineRef.DerefAsync();
      for(uint i = 1; i <= magazine.GarageCount; i++)
      {
        var garageKey = SdcMagazine.GetGarageKey(i);
        if(Instances.ContainsKey(garageKey))
          result[i] = Instances[garageKey].ToolAssemblyRef;
      }

      return result;
    }

    /// <summary>
    /// Returns the lowest-numbered garage holding the tool, or 0 when none does. Zero never names a
    /// real garage, because numbering starts at 1.
    /// </summary>
    public async Task<uint> FindToolInGarageAsync(ToolAssemblyRef toolAssemblyRef)
    {
      var magazine = await MagazineRef.DerefAsync();
      for (uint i = 1; i <= magazine.GarageCount; i++)
      {
        var garageKey = SdcMagazine.GetGarageKey(i);
        if (Instances.ContainsKey(garageKey) && Instances[garageKey].ToolAssemblyRef == toolAssemblyRef)
          return i;
      }

      return 0;
    }

    /// <summary>
    /// Clears only garages 1 through GarageCount, so entries keyed by higher numbers stay.
    /// </summary>
    public async Task EmptyAllGarages()
    {
      var magazine = await MagazineRef.DerefAsync();
      for (uint i = 1; i <= magazine.GarageCount; i++)
      {
        var garageKey = SdcMagazine.GetGarageKey(i);
        if (Instances.ContainsKey(garageKey))
          Instances.Remove(garageKey);
      }
    }

    /// <summary>
    /// Only the upper bound is checked. With 8 garages, 9 throws, while 0 passes and writes under
    /// GarageKey(0), which the 1-based loops never read. A tool already in the garage is
    /// overwritten.
    /// </summary>
    public async Task AssignToolToGarageAsync(ToolAssemblyRef toolAssemblyRef, uint garageNumber)
    {
      var magazine = await MagazineRef.DerefAsync();
      if (garageNumber > magazine.GarageCount)
        throw new IndexOutOfRangeException("There aren't that many garages in this magazine");
      var garageKey = SdcMagazine.GetGarageKey(garageNumber);
      Instances[garageKey] = new SdcComponentInstance
      {
        Component = toolAssemblyRef
      };
    }
  }
}
