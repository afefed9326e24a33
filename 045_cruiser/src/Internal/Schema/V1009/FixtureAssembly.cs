/*
 * A fixture assembly: a hardware assembly stored under its own reference in the "_id" JSON field
 * and tied to a machine assembly. Persistence goes through four static delegates for create, read,
 * update and delete, which outside code must assign before the matching method is called. Each
 * method throws a not-configured exception while its delegate is null, and otherwise awaits it.
 * The fixture the assembly holds is kept as a component instance under the "FixtureRef" key of the
 * inherited Instances dictionary.
 */
using System;
using System.Threading.Tasks;
using cruiser.generated;
using cruiser.lanrefen.vm.v1_0_0;
using Internal.Schema.V1009.Exceptions;
using Newtonsoft.Json;
using cruiser.lanrefen.prd.v1_0_0;

namespace Internal.Schema.V1009
{
	public class FixtureAssembly : HardwareAssembly, IRefable
  {
	  /// <summary>
	  /// Common JSON type information for this object
	  /// </summary>
	  protected override string SdcJsonType => "Internal.Schema.V1009.FixtureAssembly";

    /// <summary>
    /// The setter is public and the getter private, so outside code installs the handler and only
    /// this class can call it. Being static, one assignment serves every FixtureAssembly.
    /// </summary>
    [JsonIgnore]
		public static Func<FixtureAssembly, Task<bool>> Creator { private get; set; }

    public async Task<bool> Create()
    {
      if (Creator == null)
        throw new CreatorNotConfiguredException<FixtureAssembly>();
			return await Creator(this);
    }

    [JsonIgnore]
		public static Func<FixtureAssemblyRef, Task<FixtureAssembly>> Reader { private get; set; }

    public static async Task<FixtureAssembly> Read(FixtureAssemblyRef Ref)
    {
      if (Reader == null)
        throw new ReaderNotConfiguredException<FixtureAssembly>();
			return await Reader(Ref);
    }

    [JsonIgnore]
		public static Func<FixtureAssembly, Task<bool>> Updater { private get; set; }

    public async Task<bool> Update()
    {
      if (Updater == null)
        throw new UpdaterNotConfiguredException<FixtureAssembly>();
			return await Updater(this);
    }

    [JsonIgnore]
		public static Func<FixtureAssemblyRef, Task<bool>> Deleter { private get; set; }

    public static async Task<bool> Delete(FixtureAssemblyRef Ref)
    {
      if (Deleter == null)
        throw new DeleterNotConfiguredException<FixtureAssembly>();
			return await Deleter(Ref);
    }


		[JsonProperty("_id")]
    public FixtureAssemblyRef FixtureAssemblyRef { get; set; } = new FixtureAssemblyRef();

    /// <summary>
    /// FixtureAssemblyRef keeps the fresh reference made by its initializer, and no fixture entry
    /// is added, so FixtureRef reads Empty until it is set.
    /// </summary>
    public FixtureAssembly(MachineAssemblyRef machineAssemblyRef)
		{
			MachineAssemblyRef = machineAssemblyRef;
		}

		/// <summary>
		/// Used by Clone. It copies the base state through the base constructor, then this class's
		/// two references.
		/// </summary>
		public FixtureAssembly(FixtureAssembly other) : base(other)
		{
			FixtureAssemblyRef = other.FixtureAssemblyRef;
			MachineAssemblyRef = other.MachineAssemblyRef;
		}

		public MachineAssemblyRef MachineAssemblyRef { get; set; }

		[JsonIgnore]
		public SdcRef Ref => FixtureAssemblyRef;

		public override object Clone()
		{
			return new FixtureAssembly(this);
		}

		[JsonIgnore]
		public SdcFixtureRef FixtureRef
		{
			get
			{
				// With no stored fixture the getter returns SdcFixtureRef.Empty instead of
				// indexing a missing key.
				if(!Instances.ContainsKey("FixtureRef"))
					return SdcFixtureRef.Empty;
				return new SdcFixtureRef(Instances["FixtureRef"].Component);
			}
			// The setter always writes the key, even when given Empty, and replaces any fixture
			// already stored.
			set
			{
				Instances["FixtureRef"] = new SdcComponentInstance
				{
					Component = value
				};
			}
		}
	}
}
