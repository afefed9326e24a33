using cruiser.generated;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Threading.Tasks;

namespace cruiser.lanrefen.prd.v1_0_0
{
    /// <summary>
    /// Represents a component with an optional parent as an attribute
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public abstract class SdcComponent : SdcBase
    {
        /// <summary>
        /// The parent of the component.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("derivedFrom")]
        public SdcDerivedFromAbstract DerivedFrom;

        /// <summary>
        /// deep copy of this object
        /// </summary>
        /// <returns></returns>
        public abstract object Clone();

        /// <summary>
        /// gets the SdcBusinessEntityAbstract with the specified property name. Note that the name of the attribute is not necessarily the same as the property name.
        /// </summary>
        /// <param name="propertyName">the name of the property to get</param>
        /// <returns>an instance of SdcBusinessEntityAbstract</returns>
        public SdcBusinessEntityAbstract GetAttribute(string propertyName)
        {
            // This returns null for an unknown name instead of throwing. A null propertyName still
            // throws ArgumentNullException from the dictionary.
            if (!Attributes.ContainsKey(propertyName)) return null;
            return Attributes[propertyName];
        }

        /// <summary>
        /// The Name of the component.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("name")]
        public String Name = "";

        /// <summary>
        /// A map of names to attributes
        /// </summary>
        [Newtonsoft.Json.JsonProperty("attributes")]
        public System.Collections.Generic.Dictionary<String, SdcBusinessEntityAbstract> Attributes = new System.Collections.Generic.Dictionary<String, SdcBusinessEntityAbstract>();

        /// <summary>
        /// Parameterless constructor.
        /// </summary>
        public SdcComponent() { }

        /// <summary>
        /// Shallow copy constructor.
        /// </summary>
        /// <param name="source">component to be copied</param>
        public SdcComponent(SdcComponent source) : base(source)
        {
            Name = source.Name;
            // The copy gets a new dictionary, so adding or removing keys leaves the source
            // untouched. The attribute objects themselves are shared with the source.
            Attributes = source.Attributes.ToDictionary(entry => entry.Key, entry => entry.Value);
            // DerivedFrom is cloned, so the copy owns a separate object; a null source value stays
            // null.
            DerivedFrom = source.DerivedFrom != null ? (SdcDerivedFromAbstract)source.DerivedFrom.Clone() : null;
        }
        /// <summary>
        /// This tag is the type name used for this class in the tagged JSON. Existing stored data
        /// depends on it staying the same.
        /// </summary>
        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:Component-1.0.0"; } }
    }

    /// <summary>
    /// Represents a specific instance of a particular assembly, with a transform and a specific name.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcComponentInstance : SdcBase, IRefable
    {
        /// <summary>
        /// The transformation to apply to the definition of the component to get it into the correct place in the parent assembly.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("transform")]
        public cruiser.lanrefen.sg.v1_0_0.SdcTransformBaseProperty Transform;

        /// <summary>
        /// In the case where this component is really a tool component, this property provides the tool component ref built from the component identifier.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public cruiser.lanrefen.vm.v1_0_0.SdcToolComponentRef SdcToolComponentRef { get { return new cruiser.lanrefen.vm.v1_0_0.SdcToolComponentRef(Component.AsString); } }

        /// <summary>
        /// reference to the underlying qualification gauge assembly
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public Internal.Schema.V1009.QualificationGaugeAssemblyRef QualificationGaugeAssemblyRef { get { return new Internal.Schema.V1009.QualificationGaugeAssemblyRef(Component.AsString); } }

        /// <summary>
        /// reference to the underlying magazine assembly
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public Internal.Schema.V1009.MagazineAssemblyRef MagazineAssemblyRef { get { return new Internal.Schema.V1009.MagazineAssemblyRef(Component.AsString); } }

        /// <summary>
        /// reference to the underlying tool component assembly
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public Internal.Schema.V1009.ToolAssemblyRef ToolAssemblyRef { get { return new Internal.Schema.V1009.ToolAssemblyRef(Component.AsString); } }

        /// <summary>
        /// Retrieves the connection that will be used to 'connect' this component instance to it's parent within the parent assembly (if there is one).
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public cruiser.lanrefen.kg.v1_0_0.SdcConnection ParentConnection
        {
            get
            {
                // The key is the literal "ParentConnection"; if it is absent, there is no parent
                // connection.
                if (!Attributes.ContainsKey("ParentConnection")) return null;
                // `as` gives null when the entry under this key is some other business entity
                // type.
                return Attributes["ParentConnection"] as cruiser.lanrefen.kg.v1_0_0.SdcConnection;
            }
        }

        /// <summary>
        /// asynchronously gets all the connections within the component instance
        /// </summary>
        public Task<IEnumerable<cruiser.lanrefen.kg.v1_0_0.SdcConnection>> ReadKinematicConnectionsAsync() => Task.FromResult(Attributes.Select(entry => entry.Value).OfType<cruiser.lanrefen.kg.v1_0_0.SdcConnection>());

        /// <summary>
        /// reference to the instance
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public virtual SdcRef Ref { get { return SdcComponentInstanceRef; } }

        /// <summary>
        /// The unique identifier of the component instance.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("_id")]
        public SdcComponentInstanceRef SdcComponentInstanceRef { get; set; } = new SdcComponentInstanceRef();

        /// <summary>
        /// The name of the component instance. This must be unique relative to other component instances in the parent assembly.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("name")]
        public String Name = "";

        /// <summary>
        /// The id of the component referenced.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("component")]
        public SdcComponentRef Component = new SdcComponentRef();

        /// <summary>
        /// A map of names to attributes
        /// </summary>
        [Newtonsoft.Json.JsonProperty("attributes")]
        public System.Collections.Generic.Dictionary<String, SdcBusinessEntityAbstract> Attributes = new System.Collections.Generic.Dictionary<String, SdcBusinessEntityAbstract>();

        /// <summary>
        /// Parameterless constructor.
        /// </summary>
        public SdcComponentInstance() { }

        /// <summary>
        /// Shallow copy constructor.
        /// </summary>
        public SdcComponentInstance(SdcComponentInstance source) : base(source)
        {
            // This constructor never assigns SdcComponentInstanceRef. The copy keeps the new
            // random identifier from its initializer instead of the source's identifier.
            Name = source.Name;
            // The same ref object is shared with the source, so changing it in place affects both
            // instances.
            Component = source.Component;
            // Transform is cloned so each copy can be moved independently; null stays null.
            Transform = source.Transform != null ? (cruiser.lanrefen.sg.v1_0_0.SdcTransformBaseProperty)source.Transform.Clone() : null;
            // The dictionary is new, but the attribute objects are shared, so editing a connection
            // through the copy also changes the source.
            Attributes = source.Attributes.ToDictionary(entry => entry.Key, entry => entry.Value);
        }

        /// <summary>
        /// deep copy of this object
        /// </summary>
        /// <returns></returns>
        public virtual object Clone() => new SdcComponentInstance(this);

        /// <summary>
        /// sdc type
        /// </summary>
        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:ComponentInstance-1.0.0"; } }
    }

    /// <summary>
    /// The base ref for all component kinds. It has no dereferencer of its own; DerefAsync resolves
    /// by runtime type first, then by the type prefix of the string.
    /// </summary>
    public class SdcComponentRef : SdcRef
    {
        /// <summary>
        /// Dereferences this ref
        /// </summary>
        /// <returns>the dereferenced object with this identifier or null if there is not an object with this identifier</returns>
        public async Task<SdcComponent> DerefAsync()
        {
            // Refs built as one of these concrete types are matched here first, so the prefix
            // switch below only has to handle refs built as plain SdcComponentRef. Each DerefAsync
            // call on x binds to the declared type of x, not to this method.
            switch (this)
            {
                case lanrefen.vm.v1_0_0.SdcToolComponentRef x: return await x.DerefAsync();
                case lanrefen.vm.v1_0_0.SdcMachineRef x: return await x.DerefAsync();
                case lanrefen.vm.v1_0_0.SdcMagazineRef x: return await x.DerefAsync();
                case lanrefen.vm.v1_0_0.SdcFixtureRef x: return await x.DerefAsync();
                case lanrefen.vm.v1_0_0.SdcQualificationGaugeRef x: return await x.DerefAsync();
                case Internal.Schema.V1009.MachineAssemblyRef x: return await x.DerefAsync();
                case Internal.Schema.V1009.MagazineAssemblyRef x: return await x.DerefAsync();
                case Internal.Schema.V1009.FixtureAssemblyRef x: return await x.DerefAsync();
                case Internal.Schema.V1009.ToolAssemblyRef x: return await x.DerefAsync();
                case Internal.Schema.V1009.QualificationGaugeAssemblyRef x: return await x.DerefAsync();
            }
            // The type is the text before the first colon, so "MACHINE:<guid>" gives "MACHINE". A
            // string with no colon is taken whole and reaches the default case. The match is
            // case-sensitive, so "machine:<guid>" also reaches the default case.
            switch (AsString.Split(':')[0])
            {
                case "MACHINE": return await new lanrefen.vm.v1_0_0.SdcMachineRef(this).DerefAsync();
                case "MAGAZINE": return await new lanrefen.vm.v1_0_0.SdcMagazineRef(this).DerefAsync();
                case "FIXTURE": return await new lanrefen.vm.v1_0_0.SdcFixtureRef(this).DerefAsync();
                case "QUALIFICATIONGAUGE": return await new lanrefen.vm.v1_0_0.SdcQualificationGaugeRef(this).DerefAsync();
                case "TOOLCOMPONENT": return await new lanrefen.vm.v1_0_0.SdcToolComponentRef(this).DerefAsync();
                // The cast to SdcRef picks the SdcRef-taking constructor overload of the target
                // type.
                case "FIXTUREASSEMBLY": return await new Internal.Schema.V1009.FixtureAssemblyRef((SdcRef)this).DerefAsync();
                case "MACHINEASSEMBLY": return await new Internal.Schema.V1009.MachineAssemblyRef((SdcRef)this).DerefAsync();
                case "MAGAZINEASSEMBLY": return await new Internal.Schema.V1009.MagazineAssemblyRef((SdcRef)this).DerefAsync();
                case "QUALIFICATIONGAUGEASSEMBLY": return await new Internal.Schema.V1009.QualificationGaugeAssemblyRef(this).DerefAsync();
                case "TOOLASSEMBLY": return await new Internal.Schema.V1009.ToolAssemblyRef(this).DerefAsync();
                // ASSEMBLY is resolved through the SdcAssemblyRef dereferencer. SdcAssemblyRef is
                // not in the type switch above, so it reaches this prefix case.
                case "ASSEMBLY": return await new SdcAssemblyRef(this).DerefAsync();
                // Any prefix not listed above, including an empty string, ends here with
                // NotSupportedException rather than a null result.
                default: throw new NotSupportedException("Support for dereferencing this kind of ref (" + this.AsString + ") is not supported");

            }
        }

        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcComponentRef(SdcComponentRef source) : base(source) { }

        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcComponentRef(string source) : base(source) { }


        /// <summary>
        /// Creates a unique, random SdcComponentRef.
        /// </summary>
        public SdcComponentRef() : base("COMPONENT", Guid.NewGuid()) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcComponentRef(SdcRef source) : base(source) { }

        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="type"></param>
        /// <param name="source"></param>
        public SdcComponentRef(string type, Guid source) : base(type, source) { }

        /// <summary>
        /// A static instance of the empty SdcComponentRef
        /// </summary>
        public static SdcComponentRef Empty = new SdcComponentRef("COMPONENT", Guid.Empty);
    }

    /// <summary>
    /// This registers RefTypeConverter for the type through System.ComponentModel, so generic
    /// converters can use it.
    /// </summary>
    [TypeConverter(typeof(RefTypeConverter<SdcAssemblyRef>))]
    public class SdcAssemblyRef : SdcComponentRef
    {
        /// <summary>
        /// the dereferencer function for this ref
        /// </summary>
        public static Func<SdcAssemblyRef, Task<SdcAssembly>> Dereferencer { private get; set; } = null;

        /// <summary>
        /// Dereferences this ref
        /// </summary>
        /// <returns>the dereferenced object with this identifier or null if there is not an object with this identifier</returns>
        public new async Task<SdcAssembly> DerefAsync()
        {
            // Dereferencer is static, so one function serves every SdcAssemblyRef. Until the host
            // sets it, every DerefAsync and IsValid call throws here.
            if (Dereferencer == null) throw new Internal.Schema.V1009.Exceptions.DereferencerNotConfiguredException<SdcAssemblyRef>();
            // A null result means no object exists with this identifier; it is passed through
            // unchanged.
            return (await Dereferencer(this));
        }

        /// <summary>
        /// checks whether this ref exists in the underlying repository
        /// </summary>
        /// <returns></returns>
        public async Task<bool> IsValid()
        {
            // Only a returned object counts as valid; a null result gives false.
            try
            {
                return (await DerefAsync()) != null;
            }
            catch (Internal.Schema.V1009.Exceptions.DereferencerNotConfiguredException<SdcAssemblyRef>)
            {
                // A missing dereferencer is a setup error, so it is rethrown rather than reported
                // as an invalid ref.
                throw;
            }
            catch (Exception)
            {
                // Any other failure inside the dereferencer, such as a lookup error, is reported
                // as an invalid ref instead of propagating.
                return false;
            }
        }

        /// <summary>
        /// The cast picks the SdcComponentRef overload of the base constructor over the SdcRef one.
        /// </summary>
        public SdcAssemblyRef(SdcAssemblyRef source) : base((SdcComponentRef)source) { }

        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcAssemblyRef(string source) : base(source) { }


        /// <summary>
        /// Creates a unique, random SdcAssemblyRef.
        /// </summary>
        public SdcAssemblyRef() : base("ASSEMBLY", Guid.NewGuid()) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcAssemblyRef(SdcComponentRef source) : base(source) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcAssemblyRef(SdcRef source) : base(source) { }

        /// <summary>
        /// Creates a ref of type ASSEMBLY with the given guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcAssemblyRef(Guid source) : base("ASSEMBLY", source) { }

        /// <summary>
        /// A static instance of the empty SdcAssemblyRef
        /// </summary>
        public static new SdcAssemblyRef Empty = new SdcAssemblyRef(Guid.Empty);
    }

    /// <summary>
    /// RefTypeConverter is registered for this type through System.ComponentModel.
    /// </summary>
    [TypeConverter(typeof(RefTypeConverter<SdcBusinessEntityRef>))]
    public class SdcBusinessEntityRef : SdcBusinessEntityAbstractRef
    {
        /// <summary>
        /// the dereferencer function for this ref
        /// </summary>
        public static Func<SdcBusinessEntityRef, Task<SdcBusinessEntity>> Dereferencer { private get; set; } = null;

        /// <summary>
        /// Dereferences this ref
        /// </summary>
        /// <returns>the dereferenced object with this identifier or null if there is not an object with this identifier</returns>
        public async Task<SdcBusinessEntity> DerefAsync()
        {
            // This static dereferencer is shared by every subclass that does not hide DerefAsync,
            // such as SdcCommentRef and SdcComponentReferenceRef. It receives them typed as
            // SdcBusinessEntityRef.
            if (Dereferencer == null) throw new Internal.Schema.V1009.Exceptions.DereferencerNotConfiguredException<SdcBusinessEntityRef>();
            // A null result means no stored business entity has this identifier.
            return (await Dereferencer(this));
        }

        /// <summary>
        /// checks whether this ref exists in the underlying repository
        /// </summary>
        /// <returns></returns>
        public async Task<bool> IsValid()
        {
            // The result is true only when the dereferencer returns an object.
            try
            {
                return (await DerefAsync()) != null;
            }
            catch (Internal.Schema.V1009.Exceptions.DereferencerNotConfiguredException<SdcBusinessEntityRef>)
            {
                // A missing dereferencer is rethrown so a setup error is not mistaken for an
                // invalid ref.
                throw;
            }
            catch (Exception)
            {
                // Every other exception counts as the ref not existing.
                return false;
            }
        }

        /// <summary>
        /// The cast picks the SdcBusinessEntityAbstractRef overload of the base constructor.
        /// </summary>
        public SdcBusinessEntityRef(SdcBusinessEntityRef source) : base((SdcBusinessEntityAbstractRef)source) { }

        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityRef(string source) : base(source) { }


        /// <summary>
        /// Creates a unique, random SdcBusinessEntityRef.
        /// </summary>
        public SdcBusinessEntityRef() : base("BUSINESSENTITY", Guid.NewGuid()) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityRef(SdcBusinessEntityAbstractRef source) : base(source) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityRef(SdcRef source) : base(source) { }

        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="type"></param>
        /// <param name="source"></param>
        public SdcBusinessEntityRef(string type, Guid source) : base(type, source) { }

        /// <summary>
        /// A static instance of the empty SdcBusinessEntityRef
        /// </summary>
        public static new SdcBusinessEntityRef Empty = new SdcBusinessEntityRef("BUSINESSENTITY", Guid.Empty);
    }

    /// <summary>
    /// RefTypeConverter is registered for this type through System.ComponentModel.
    /// </summary>
    [TypeConverter(typeof(RefTypeConverter<SdcComponentInstanceRef>))]
    public class SdcComponentInstanceRef : SdcRef
    {
        /// <summary>
        /// the dereferencer function for this ref
        /// </summary>
        public static Func<SdcComponentInstanceRef, Task<SdcComponentInstance>> Dereferencer { private get; set; } = null;

        /// <summary>
        /// Dereferences this ref
        /// </summary>
        /// <returns>the dereferenced object with this identifier or null if there is not an object with this identifier</returns>
        public async Task<SdcComponentInstance> DerefAsync()
        {
            // The dereferencer is static and set by the host application. Until it is set, this
            // always throws.
            if (Dereferencer == null) throw new Internal.Schema.V1009.Exceptions.DereferencerNotConfiguredException<SdcComponentInstanceRef>();
            // This returns null when no component instance has this identifier.
            return (await Dereferencer(this));
        }

        /// <summary>
        /// checks whether this ref exists in the underlying repository
        /// </summary>
        /// <returns></returns>
        public async Task<bool> IsValid()
        {
            // The result is true only when an object comes back.
            try
            {
                return (await DerefAsync()) != null;
            }
            catch (Internal.Schema.V1009.Exceptions.DereferencerNotConfiguredException<SdcComponentInstanceRef>)
            {
                // A setup error is rethrown, not turned into false.
                throw;
            }
            catch (Exception)
            {
                // Any other lookup failure is treated as the instance not existing.
                return false;
            }
        }

        /// <summary>
        /// The SdcComponentInstanceRef argument converts implicitly to the SdcRef the base
        /// constructor takes.
        /// </summary>
        public SdcComponentInstanceRef(SdcComponentInstanceRef source) : base(source) { }

        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcComponentInstanceRef(string source) : base(source) { }


        /// <summary>
        /// Creates a unique, random SdcComponentInstanceRef.
        /// </summary>
        public SdcComponentInstanceRef() : base("COMPONENTINSTANCE", Guid.NewGuid()) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcComponentInstanceRef(SdcRef source) : base(source) { }

        /// <summary>
        /// Creates a ref of type COMPONENTINSTANCE with the given guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcComponentInstanceRef(Guid source) : base("COMPONENTINSTANCE", source) { }

        /// <summary>
        /// A static instance of the empty SdcComponentInstanceRef
        /// </summary>
        public static SdcComponentInstanceRef Empty = new SdcComponentInstanceRef(Guid.Empty);
    }

    /// <summary>
    /// Represents a component that is composed of other components.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcAssembly : SdcComponent
    {
        /// <summary>
        /// The collection of children of this assembly component, mapped by name.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("instances")]
        public Dictionary<String, SdcComponentInstance> Instances = new Dictionary<String, SdcComponentInstance>();

        /// <summary>
        /// Parameterless constructor.
        /// </summary>
        public SdcAssembly() { }

        /// <summary>
        /// Shallow copy constructor.
        /// </summary>
        public SdcAssembly(SdcAssembly source) : base(source)
        {
            // The Instances dictionary is new, but the component instances are the same objects as
            // in the source.
            Instances = source.Instances.ToDictionary(entry => entry.Key, entry => entry.Value);
        }

        /// <summary>
        /// deep copy of this object
        /// </summary>
        /// <returns></returns>
        public override object Clone() => new SdcAssembly(this);
        /// <summary>
        /// This is the JSON type tag for assemblies; stored data is matched against this string.
        /// </summary>
        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:Assembly-1.0.0"; } }
    }

    /// <summary>
    /// A business entity is a member of a schema that has a human-readable name and is used to represent some object of interest in the system.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public abstract class SdcBusinessEntity : SdcBusinessEntityAbstract
    {
        /// <summary>
        /// Parameterless constructor.
        /// </summary>
        public SdcBusinessEntity() { }

        /// <summary>
        /// Shallow copy constructor.
        /// </summary>
        /// <param name="source">business entity to be copied</param>
        public SdcBusinessEntity(SdcBusinessEntity source) : base(source)
        {
        }
        /// <summary>
        /// This is the JSON type tag for business entities.
        /// </summary>
        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:BusinessEntity-1.0.0"; } }
    }

    /// <summary>
    /// An abstract base class for all business entity types that carry the bare minimum metadata required to be considered a business entity.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public abstract class SdcBusinessEntityAbstract : SdcBase
    {
        /// <summary>
        /// deep copy of this object
        /// </summary>
        /// <returns></returns>
        public abstract object Clone();

        /// <summary>
        /// The Name of the component.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("name")]
        public String Name = "";

        /// <summary>
        /// Parameterless constructor.
        /// </summary>
        public SdcBusinessEntityAbstract() { }

        /// <summary>
        /// Shallow copy constructor.
        /// </summary>
        /// <param name="source">business entity to be copied</param>
        public SdcBusinessEntityAbstract(SdcBusinessEntityAbstract source) : base(source)
        {
            // Strings are immutable, so assigning the reference is enough to copy the name.
            Name = source.Name;
        }
        /// <summary>
        /// This is the JSON type tag for the abstract business entity base.
        /// </summary>
        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:BusinessEntityAbstract-1.0.0"; } }
    }

    /// <summary>
    /// This type has no dereferencer, so refs of this type and its group and reference subtypes
    /// cannot be resolved through it.
    /// </summary>
    public class SdcBusinessEntityAbstractRef : SdcRef
    {
        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityAbstractRef(SdcBusinessEntityAbstractRef source) : base(source) { }

        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityAbstractRef(string source) : base(source) { }


        /// <summary>
        /// Creates a unique, random SdcBusinessEntityAbstractRef.
        /// </summary>
        public SdcBusinessEntityAbstractRef() : base("BUSINESSENTITYABSTRACT", Guid.NewGuid()) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityAbstractRef(SdcRef source) : base(source) { }

        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="type"></param>
        /// <param name="source"></param>
        public SdcBusinessEntityAbstractRef(string type, Guid source) : base(type, source) { }

        /// <summary>
        /// A static instance of the empty SdcBusinessEntityAbstractRef
        /// </summary>
        public static SdcBusinessEntityAbstractRef Empty = new SdcBusinessEntityAbstractRef("BUSINESSENTITYABSTRACT", Guid.Empty);
    }

    /// <summary>
    /// A business entity that refers to a collection of business entities of any type.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcBusinessEntityGroup : SdcBusinessEntityAbstract
    {
        /// <summary>
        /// The collection of business entities in this group
        /// </summary>
        [Newtonsoft.Json.JsonProperty("group")]
        public Dictionary<String, SdcBusinessEntityAbstract> Group = new Dictionary<String, SdcBusinessEntityAbstract>();

        /// <summary>
        /// Parameterless constructor.
        /// </summary>
        public SdcBusinessEntityGroup() { }

        /// <summary>
        /// Shallow copy constructor.
        /// </summary>
        /// <param name="source">BusinessEntityGroup to be copied</param>
        public SdcBusinessEntityGroup(SdcBusinessEntityGroup source) : base(source)
        {
            // Only the map is new; the grouped entities are shared with the source group.
            Group = source.Group.ToDictionary(entry => entry.Key, entry => entry.Value);
        }

        /// <summary>
        /// deep copy of this object
        /// </summary>
        /// <returns></returns>
        public override object Clone() => new SdcBusinessEntityGroup(this);
        /// <summary>
        /// This is the JSON type tag for business entity groups.
        /// </summary>
        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:BusinessEntityGroup-1.0.0"; } }
    }

    /// <summary>
    /// A group ref has no DerefAsync of its own or inherited.
    /// </summary>
    public class SdcBusinessEntityGroupRef : SdcBusinessEntityAbstractRef
    {
        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityGroupRef(SdcBusinessEntityGroupRef source) : base(source) { }

        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityGroupRef(string source) : base(source) { }


        /// <summary>
        /// Creates a unique, random SdcBusinessEntityGroupRef.
        /// </summary>
        public SdcBusinessEntityGroupRef() : base("BUSINESSENTITYGROUP", Guid.NewGuid()) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityGroupRef(SdcBusinessEntityAbstractRef source) : base(source) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityGroupRef(SdcRef source) : base(source) { }

        /// <summary>
        /// Creates a ref of type BUSINESSENTITYGROUP with the given guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityGroupRef(Guid source) : base("BUSINESSENTITYGROUP", source) { }

        /// <summary>
        /// A static instance of the empty SdcBusinessEntityGroupRef
        /// </summary>
        public static new SdcBusinessEntityGroupRef Empty = new SdcBusinessEntityGroupRef(Guid.Empty);
    }

    /// <summary>
    /// A business entity that refers to a collection of external references to business entities
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcBusinessEntityReference : SdcBusinessEntityAbstract
    {
        /// <summary>
        /// The collection of references to business entities in this group
        /// </summary>
        [Newtonsoft.Json.JsonProperty("references")]
        public Dictionary<String, SdcBusinessEntityAbstractRef> References = new Dictionary<String, SdcBusinessEntityAbstractRef>();

        /// <summary>
        /// Parameterless constructor.
        /// </summary>
        public SdcBusinessEntityReference() { }

        /// <summary>
        /// Shallow copy constructor.
        /// </summary>
        /// <param name="source">BusinessEntityReference to be copied</param>
        public SdcBusinessEntityReference(SdcBusinessEntityReference source) : base(source)
        {
            // Only the map is new; the ref objects inside it are shared with the source.
            References = source.References.ToDictionary(entry => entry.Key, entry => entry.Value);
        }

        /// <summary>
        /// deep copy of this object
        /// </summary>
        /// <returns></returns>
        public override object Clone() => new SdcBusinessEntityReference(this);
        /// <summary>
        /// This is the JSON type tag for business entity references.
        /// </summary>
        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:BusinessEntityReference-1.0.0"; } }
    }

    /// <summary>
    /// A reference ref has no DerefAsync of its own or inherited.
    /// </summary>
    public class SdcBusinessEntityReferenceRef : SdcBusinessEntityAbstractRef
    {
        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityReferenceRef(SdcBusinessEntityReferenceRef source) : base(source) { }

        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityReferenceRef(string source) : base(source) { }


        /// <summary>
        /// Creates a unique, random SdcBusinessEntityReferenceRef.
        /// </summary>
        public SdcBusinessEntityReferenceRef() : base("BUSINESSENTITYREFERENCE", Guid.NewGuid()) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityReferenceRef(SdcBusinessEntityAbstractRef source) : base(source) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityReferenceRef(SdcRef source) : base(source) { }

        /// <summary>
        /// Creates a ref of type BUSINESSENTITYREFERENCE with the given guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcBusinessEntityReferenceRef(Guid source) : base("BUSINESSENTITYREFERENCE", source) { }

        /// <summary>
        /// A static instance of the empty SdcBusinessEntityReferenceRef
        /// </summary>
        public static new SdcBusinessEntityReferenceRef Empty = new SdcBusinessEntityReferenceRef(Guid.Empty);
    }

    /// <summary>
    /// A comment that can be attached to a design or a portion of a design.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcComment : SdcBusinessEntity
    {
        /// <summary>
        /// Whether the comment has been resolved
        /// </summary>
        [Newtonsoft.Json.JsonProperty("resolved")]
        public Boolean Resolved;

        /// <summary>
        /// The time when the comment was created
        /// </summary>
        [Newtonsoft.Json.JsonProperty("created")]
        public Int64 Created;

        /// <summary>
        /// The time the comment was most recently edited.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("modified")]
        public Int64 Modified;

        /// <summary>
        /// The contents of the comment
        /// </summary>
        [Newtonsoft.Json.JsonProperty("content")]
        public String Content = "";

        /// <summary>
        /// The id of the user who created this comment
        /// </summary>
        [Newtonsoft.Json.JsonProperty("creator")]
        public String Creator = "";

        /// <summary>
        /// A mapping of reply id to comment for all replies to this comment
        /// </summary>
        [Newtonsoft.Json.JsonProperty("replies")]
        public Dictionary<String, SdcComment> Replies = new Dictionary<String, SdcComment>();

        /// <summary>
        /// The list of people who have read the comment 
        /// </summary>
        [Newtonsoft.Json.JsonProperty("read")]
        public List<SdcUserTimeStamp> Read = new List<SdcUserTimeStamp>();

        /// <summary>
        /// Parameterless constructor.
        /// </summary>
        public SdcComment() { }

        /// <summary>
        /// Shallow copy constructor.
        /// </summary>
        /// <param name="source">comment to be copied</param>
        public SdcComment(SdcComment source) : base(source)
        {
            // The scalar fields and strings are copied by value or by immutable reference.
            Content = source.Content;
            Resolved = source.Resolved;
            Creator = source.Creator;
            // The dictionary is new, but the reply comments are the same objects, so editing a
            // reply through the copy changes the source's reply too.
            Replies = source.Replies.ToDictionary(entry => entry.Key, entry => entry.Value);
            Created = source.Created;
            Modified = source.Modified;
            // ToList makes a separate list, so read entries added to the copy do not appear in the
            // source. The entries themselves are shared.
            Read = source.Read.ToList();
        }

        /// <summary>
        /// deep copy of this object
        /// </summary>
        /// <returns></returns>
        public override object Clone() => new SdcComment(this);
        /// <summary>
        /// This is the JSON type tag for comments.
        /// </summary>
        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:Comment-1.0.0"; } }
    }

    /// <summary>
    /// DerefAsync and IsValid are inherited, so a comment ref resolves through the
    /// SdcBusinessEntityRef dereferencer and returns an SdcBusinessEntity.
    /// </summary>
    public class SdcCommentRef : SdcBusinessEntityRef
    {
        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcCommentRef(SdcCommentRef source) : base(source) { }

        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcCommentRef(string source) : base(source) { }


        /// <summary>
        /// Creates a unique, random SdcCommentRef.
        /// </summary>
        public SdcCommentRef() : base("COMMENT", Guid.NewGuid()) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcCommentRef(SdcBusinessEntityRef source) : base(source) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcCommentRef(SdcBusinessEntityAbstractRef source) : base(source) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcCommentRef(SdcRef source) : base(source) { }

        /// <summary>
        /// Creates a ref of type COMMENT with the given guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcCommentRef(Guid source) : base("COMMENT", source) { }

        /// <summary>
        /// A static instance of the empty SdcCommentRef
        /// </summary>
        public static new SdcCommentRef Empty = new SdcCommentRef(Guid.Empty);
    }

    /// <summary>
    /// A business entity that refers to a component
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcComponentReference : SdcBusinessEntity
    {
        /// <summary>
        /// The reference
        /// </summary>
        [Newtonsoft.Json.JsonProperty("reference")]
        public SdcComponentRef Reference = new SdcComponentRef();

        /// <summary>
        /// Parameterless constructor.
        /// </summary>
        public SdcComponentReference() { }

        /// <summary>
        /// Shallow copy constructor.
        /// </summary>
        /// <param name="source">component to be copied</param>
        public SdcComponentReference(SdcComponentReference source) : base(source)
        {
            // The same ref object is shared with the source.
            Reference = source.Reference;
        }

        /// <summary>
        /// deep copy of this object
        /// </summary>
        /// <returns></returns>
        public override object Clone() => new SdcComponentReference(this);
        /// <summary>
        /// This is the JSON type tag for component references.
        /// </summary>
        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:ComponentReference-1.0.0"; } }
    }

    /// <summary>
    /// This resolves through the inherited SdcBusinessEntityRef dereferencer.
    /// </summary>
    public class SdcComponentReferenceRef : SdcBusinessEntityRef
    {
        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcComponentReferenceRef(SdcComponentReferenceRef source) : base(source) { }

        /// <summary>
        /// Ref must be in the form of typename:guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcComponentReferenceRef(string source) : base(source) { }


        /// <summary>
        /// Creates a unique, random SdcComponentReferenceRef.
        /// </summary>
        public SdcComponentReferenceRef() : base("COMPONENTREFERENCE", Guid.NewGuid()) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcComponentReferenceRef(SdcBusinessEntityRef source) : base(source) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcComponentReferenceRef(SdcBusinessEntityAbstractRef source) : base(source) { }

        /// <summary>
        /// Ref is copied.
        /// </summary>
        /// <param name="source"></param>
        public SdcComponentReferenceRef(SdcRef source) : base(source) { }

        /// <summary>
        /// Creates a ref of type COMPONENTREFERENCE with the given guid.
        /// </summary>
        /// <param name="source"></param>
        public SdcComponentReferenceRef(Guid source) : base("COMPONENTREFERENCE", source) { }

        /// <summary>
        /// A static instance of the empty SdcComponentReferenceRef
        /// </summary>
        public static new SdcComponentReferenceRef Empty = new SdcComponentReferenceRef(Guid.Empty);
    }

    /// <summary>
    /// Represents a component that is derived from another component.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcDerivedFrom : SdcDerivedFromAbstract
    {
        /// <summary>
        /// The parent from which this component instance is derived.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("derivedFrom")]
        public SdcComponentRef DerivedFrom = new SdcComponentRef();

        /// <summary>
        /// Parameterless constructor.
        /// </summary>
        public SdcDerivedFrom() { }

        /// <summary>
        /// Shallow copy constructor.
        /// </summary>
        /// <param name="source">derived from to be copied</param>
        public SdcDerivedFrom(SdcDerivedFrom source) : base(source)
        {
            // The parent ref is shared with the source, not duplicated.
            DerivedFrom = source.DerivedFrom;
        }

        /// <summary>
        /// deep copy of this object
        /// </summary>
        /// <returns></returns>
        public override object Clone() => new SdcDerivedFrom(this);

        /// <summary>
        /// sdc type
        /// </summary>
        protected override string SdcJsonType { get { return "cruiser.lanrefen.prd:DerivedFrom-1.0.0"; } }
    }
}
