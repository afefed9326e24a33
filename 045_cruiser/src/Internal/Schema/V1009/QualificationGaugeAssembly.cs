/*
 * A qualification gauge assembly: a hardware assembly keyed by its own reference in "_id" and
 * linked to a machine assembly. The gauge it models is an Instances entry under
 * "QualificationGaugeRef", and its dimensions are plain double properties. Persistence runs
 * through four static delegates that outside code assigns. Create, Read, Update and Delete each
 * throw a not-configured exception while their delegate is null, and otherwise await it.
 */
using System;
using System.Threading.Tasks;
using cruiser.generated;
using cruiser.lanrefen.vm.v1_0_0;
using Internal.Schema.V1009.Exceptions;
using Newtonsoft.Json;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.st.v1_0_0;

namespace Internal.Schema.V1009
{
	public class QualificationGaugeAssembly : HardwareAssembly, IRefable
  {
    [JsonIgnore]
    public SdcRef Ref => QualificationGaugeAssemblyRef;

    /// <summary>
    /// Common JSON type information for this object
    /// </summary>
    protected override string SdcJsonType => "Internal.Schema.V1009.QualificationGaugeAssembly";

    /// <summary>
    /// The getter is private, so only Create can call it. Because it is static, assigning it
    /// replaces the handler for every instance.
    /// </summary>
    [JsonIgnore]
		public static Func<QualificationGaugeAssembly, Task<bool>> Creator { private get; set; }

    public async Task<bool> Create()
    {
      if (Creator == null)
        throw new CreatorNotConfiguredException<QualificationGaugeAssembly>();
      return await Creator(this);
    }

    [JsonIgnore]
		public static Func<QualificationGaugeAssemblyRef, Task<QualificationGaugeAssembly>> Reader { private get; set; }

    public static async Task<QualificationGaugeAssembly> Read(QualificationGaugeAssemblyRef Ref)
    {
      if (Reader == null)
        throw new ReaderNotConfiguredException<QualificationGaugeAssembly>();
      return await Reader(Ref);
    }

    [JsonIgnore]
		public static Func<QualificationGaugeAssembly, Task<bool>> Updater { private get; set; }

    public async Task<bool> Update()
    {
      if (Updater == null)
        throw new UpdaterNotConfiguredException<QualificationGaugeAssembly>();
      return await Updater(this);
    }

    [JsonIgnore]
		public static Func<QualificationGaugeAssemblyRef, Task<bool>> Deleter { private get; set; }

    public static async Task<bool> Delete(QualificationGaugeAssemblyRef Ref)
    {
      if (Deleter == null)
        throw new DeleterNotConfiguredException<QualificationGaugeAssembly>();
      return await Deleter(Ref);
    }

		[JsonProperty("_id")]
		public QualificationGaugeAssemblyRef QualificationGaugeAssemblyRef { get; set; } = new QualificationGaugeAssemblyRef();
		public MachineAssemblyRef MachineAssemblyRef { get; set; }

		/// <summary>
		/// No gauge entry is added, so QualificationGaugeRef reads Empty and every dimension is 0
		/// until set.
		/// </summary>
		public QualificationGaugeAssembly(MachineAssemblyRef machineAssemblyRef)
		{
			MachineAssemblyRef = machineAssemblyRef;
		}

		/// <summary>
		/// Copies the base state, both references and the five dimensions. The doubles are copied
		/// by value, so editing the clone's dimensions leaves the original unchanged.
		/// </summary>
		public QualificationGaugeAssembly(QualificationGaugeAssembly other) : base(other)
		{
			QualificationGaugeAssemblyRef = other.QualificationGaugeAssemblyRef;
			MachineAssemblyRef = other.MachineAssemblyRef;
			ConeHeight = other.ConeHeight;
			ConeMajorDiameter = other.ConeMajorDiameter;
			ConeMinorDiameter = other.ConeMinorDiameter;
			Diameter = other.Diameter;
			StemLength = other.StemLength;
		}

		public override object Clone()
		{
			return new QualificationGaugeAssembly(this);
		}

		public SdcTimestamp LastModifiedTimestamp { get; set; }

		[JsonIgnore]
		public SdcQualificationGaugeRef QualificationGaugeRef
		{
			get
			{
				// A missing entry reads as SdcQualificationGaugeRef.Empty instead of indexing an
				// absent key.
				if(!Instances.ContainsKey("QualificationGaugeRef"))
					return SdcQualificationGaugeRef.Empty;
				return new SdcQualificationGaugeRef(Instances["QualificationGaugeRef"].Component);
			}
			set
			{
				// Empty removes the entry so the getter returns Empty. Any other value replaces
				// the stored gauge.
				if (value == SdcQualificationGaugeRef.Empty)
				{
					if (Instances.ContainsKey("QualificationGaugeRef"))
						Instances.Remove("QualificationGaugeRef");
				}
				else
				{
					Instances["QualificationGaugeRef"] = new SdcComponentInstance
					{
						Component = value
					};
				}
			}
		}

		/// <summary>
		/// The dimensions are stored as given, with no range or consistency checks between the cone
		/// diameters.
		/// </summary>
		public double ConeHeight { get; set; }
		public double ConeMajorDiameter { get; set; }
		public double ConeMinorDiameter { get; set; }
		public double Diameter { get; set; }
		public double StemLength { get; set; }
	}
}
