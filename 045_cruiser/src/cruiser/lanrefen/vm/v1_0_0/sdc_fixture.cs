// N.B. This code is auto-generated; do not hand edit
#pragma warning disable 0105
using cruiser.generated;
using SdcEnum_HoldType__SdcFixture = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcEnum_HoldType__SdcFixture;
using SdcEnum_FixtureCheckType__SdcFixture = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcEnum_FixtureCheckType__SdcFixture;
using cruiser.lanrefen.mg.v1_0_0;
using cruiser.lanrefen.mt.v1_0_0;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.rt.v1_0_0;
using cruiser.lanrefen.st.v1_0_0;
using Internal.Schema.V1009.Exceptions;
using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Dynamic;
using System.Threading.Tasks;

namespace cruiser.lanrefen.vm.v1_0_0
{
    /// <summary>
    /// Sends TypeDescriptor-based conversions of SdcFixtureRef through RefTypeConverter for this
    /// type.
    /// </summary>
    [TypeConverter(typeof(RefTypeConverter<SdcFixtureRef>))]
    public class SdcFixtureRef : SdcAbstractHardwareRef
    {
        /// <summary>
        /// Static, so one lookup function serves every fixture ref, independent of the other
        /// hardware refs' lookups. It must be assigned before DerefAsync or IsValid runs. Outside
        /// code can set it but cannot read it back.
        /// </summary>
        public static Func<SdcFixtureRef, Task<SdcFixture>> Dereferencer { private get; set; }

        /// <summary>
        /// Calls the configured function with this ref and returns its result unchanged, null
        /// included.
        /// </summary>
        public async Task<SdcFixture> DerefAsync()
        {
            // Throws when no lookup is configured instead of reporting a missing fixture.
            if (Dereferencer == null)
                throw new DereferencerNotConfiguredException<SdcFixtureRef>();

            return await Dereferencer(this);
        }

        /// <summary>
        /// True only when the lookup finishes with a non-null fixture. Lookup failures turn into
        /// false, while an unset Dereferencer propagates as a configuration error.
        /// </summary>
        public async Task<bool> IsValid()
        {
            try
            {
                return await DerefAsync() != null;
            }
            catch (DereferencerNotConfiguredException<SdcFixtureRef>)
            {
                // throw; keeps the stack trace, and this clause stops the broader catch from
                // converting the configuration exception into false.
                throw;
            }
            catch (Exception e)
            {
                // Any other exception, including the one from awaiting a null Task returned by the
                // function, means the ref does not resolve.
                return false;
            }
        }
        public SdcFixtureRef(SdcFixtureRef source)
            : base(source){}
        public SdcFixtureRef(string source)
            : base(source){}
        /// <summary>
        /// A fresh random Guid per call, tagged "FIXTURE"; new SdcFixture instances get their id
        /// this way.
        /// </summary>
        public SdcFixtureRef()
            : base("FIXTURE", Guid.NewGuid()){}
        public SdcFixtureRef(SdcAbstractHardwareRef source)
            : base(source){}
        public SdcFixtureRef(SdcPartRef source)
            : base(source){}
        public SdcFixtureRef(SdcComponentRef source)
            : base(source){}
        public SdcFixtureRef(SdcRef source)
            : base(source){}
        /// <summary>
        /// Goes through SdcAbstractHardwareRef(string, Guid) with the "FIXTURE" tag.
        /// </summary>
        public SdcFixtureRef(Guid source)
            : base("FIXTURE", source){}
    
        /// <summary>
        /// Hides the inherited Empty with one typed as SdcFixtureRef.
        /// </summary>
        new public static SdcFixtureRef Empty = new SdcFixtureRef(Guid.Empty);
    }

    [JsonObject]
    public partial class SdcFixture : SdcAbstractHardware, IRefable
    {
        /// <summary>
        /// Both enums come from the aliased SdcSchema namespace and start at their zero value on a
        /// new fixture.
        /// </summary>
        [JsonProperty("holdType")]
        public SdcEnum_HoldType__SdcFixture HoldType;
    
        [JsonProperty("fixtureCheckType")]
        public SdcEnum_FixtureCheckType__SdcFixture FixtureCheckType;
    
        /// <summary>
        /// Starts at 0; nothing here checks its range or unit.
        /// </summary>
        [JsonProperty("clampDistance")]
        public double ClampDistance;
    
        /// <summary>
        /// Starts as false on a new fixture.
        /// </summary>
        [JsonProperty("automaticMode")]
        public bool AutomaticMode;

        /// <summary>
        /// Serialized as "_id". The initializer gives every new fixture a fresh random Guid, and
        /// the copy constructor replaces it with the source id.
        /// </summary>
        [JsonProperty("_id")]
        public SdcFixtureRef SdcFixtureRef { get; set; } = new SdcFixtureRef();

        /// <summary>
        /// Returns the same object as SdcFixtureRef, typed as SdcRef for IRefable. JsonIgnore means
        /// the id is serialized only once, under "_id".
        /// </summary>
        [JsonIgnore]
        public virtual SdcRef Ref
        {
            get { return SdcFixtureRef; }
        }

        /// <summary>
        /// Leaves every fixture field at its default, while the property initializer supplies a
        /// fresh random id.
        /// </summary>
        public SdcFixture(){}
        /// <summary>
        /// Copies the four fixture fields. The enums, the double and the bool are value types, so
        /// the copy shares no state with the source. SdcFixtureRef is taken from the source.
        /// </summary>
        public SdcFixture(SdcFixture source)
            : base(source)
        {
            HoldType = source.HoldType;
            FixtureCheckType = source.FixtureCheckType;
            ClampDistance = source.ClampDistance;
            AutomaticMode = source.AutomaticMode;
            // Both objects then hold one ref instance, so the copy has the source's identity. The
            // stylus and laser stripe end copies instead keep a fresh id.
            SdcFixtureRef = source.SdcFixtureRef;
        }

        /// <summary>
        /// Runs the copy constructor, so the clone has the same id as this fixture.
        /// </summary>
        public override object Clone()
        {
            return new SdcFixture(this);
        }


        /// <summary>
        /// Overrides the hardware base's tag, so a fixture reports this fixed value.
        /// </summary>
        protected override string SdcJsonType
        {
            get { return "cruiser.lanrefen.vm:Fixture-1.0.0"; }
        }
    }
}
