/*
 * Typed reference classes over SdcRef, each tied to one kind tag. Each class resolves its target
 * through a static Dereferencer delegate that must be set before DerefAsync is called. IsValid
 * treats the class's Empty value as invalid without calling the delegate, and otherwise requires a
 * non-null result.
 */
using System;
using System.ComponentModel;
using System.Threading.Tasks;
using cruiser.generated;
using cruiser.lanrefen.prd.v1_0_0;
using Internal.Schema.V1009.Exceptions;

namespace Internal.Schema.V1009
{

    [TypeConverter(typeof(RefTypeConverter<AlignmentRef>))]
    public class AlignmentRef : SdcRef
    {
        public static readonly System.Type TypeReferredTo = typeof(Alignment);

        public AlignmentRef()
            : base("ALIGN", Guid.NewGuid())
        {
        }

        public AlignmentRef(Guid value)
            : base("ALIGN", value)
        {
        }

        /// <summary>
        /// A bare id gets the kind prefix, so "1234" becomes "ALIGN:1234". Any string already
        /// holding a colon is passed through unchanged, whatever its prefix.
        /// </summary>
        public AlignmentRef(string value)
            : base(value.Contains(":") ? value : "ALIGN:" + value)
        {
        }

        public AlignmentRef(SdcRef value)
            : base(value)
        {
        }

        /// <summary>
        /// Static, so one delegate serves every AlignmentRef in the process.
        /// </summary>
        public static Func<AlignmentRef, Task<Alignment>>? Dereferencer { get; set; }

        public async Task<Alignment?> DerefAsync()
        {
            if (Dereferencer == null)
            {
                throw new DereferencerNotConfiguredException<AlignmentRef>();
            }
            return await Dereferencer(this);
        }

        public async Task<bool> IsValid()
        {
            var derefValid = this != Empty;
            if (derefValid)
            {
                // Reached only for non-Empty refs; throws DereferencerNotConfiguredException if no
                // delegate is set.
                derefValid = (await DerefAsync()) != null;
            }
            return derefValid;
        }

        /// <summary>
        /// Built through the string constructor, so it carries the ALIGN prefix.
        /// </summary>
        public static readonly AlignmentRef Empty = new(Guid.Empty.ToString());

    }


    [TypeConverter(typeof(RefTypeConverter<SdcAssemblyRef>))]
    public class SdcAssemblyRef : SdcComponentRef
    {
        public SdcAssemblyRef(string type, Guid value)
            : base(type, value)
        {
        }

        /// <summary>
        /// Passes the string on without adding a kind prefix.
        /// </summary>
        public SdcAssemblyRef(string value)
            : base(value)
        {
        }

        public SdcAssemblyRef(SdcRef value)
            : base(value)
        {
        }

        /// <summary>
        /// Rebuilds the ref from the component ref's AsString form.
        /// </summary>
        public SdcAssemblyRef(SdcComponentRef reference) : base(reference.AsString)
        {

        }


        public static Func<SdcAssemblyRef, Task<SdcAssembly>>? Dereferencer { get; set; }

        public async Task<SdcAssembly> DerefAsync()
        {
            if (Dereferencer == null)
            {
                throw new DereferencerNotConfiguredException<SdcAssemblyRef>();
            }
            return await Dereferencer(this);
        }

        public async Task<bool> IsValid()
        {
            var derefValid = this != Empty;
            if (derefValid)
            {
                derefValid = (await DerefAsync()) != null;
            }
            return derefValid;
        }

        /// <summary>
        /// Built with the string constructor, which adds no kind prefix here.
        /// </summary>
        public static readonly SdcAssemblyRef Empty = new(Guid.Empty.ToString());
    }

    [TypeConverter(typeof(RefTypeConverter<FixtureAssemblyRef>))]
    public class FixtureAssemblyRef : SdcAssemblyRef
    {
        public static readonly System.Type TypeReferredTo = typeof(FixtureAssembly);

        public FixtureAssemblyRef()
            : base("FIXTUREASSEMBLY", Guid.NewGuid())
        {
        }

        public FixtureAssemblyRef(Guid value)
            : base("FIXTUREASSEMBLY", value)
        {
        }

        /// <summary>
        /// Same prefix rule as AlignmentRef, using "FIXTUREASSEMBLY:".
        /// </summary>
        public FixtureAssemblyRef(string value)
            : base(value.Contains(":") ? value : "FIXTUREASSEMBLY:" + value)
        {
        }

        public FixtureAssemblyRef(SdcRef value)
            : base(value)
        {
        }

        /// <summary>
        /// This calls the base string constructor, not the one above, so no FIXTUREASSEMBLY prefix
        /// is added to a bare id.
        /// </summary>
        public FixtureAssemblyRef(SdcAssemblyRef reference)
            : base(reference.AsString)
        {
        }

        /// <summary>
        /// Separate from SdcAssemblyRef.Dereferencer; setting one leaves the other unset.
        /// </summary>
        public static Func<FixtureAssemblyRef, Task<FixtureAssembly>>? Dereferencer { get; set; }

        public async Task<FixtureAssembly?> DerefAsync()
        {
            if (Dereferencer == null)
            {
                throw new DereferencerNotConfiguredException<FixtureAssemblyRef>();
            }

            return await Dereferencer(this);
        }

        public async Task<bool> IsValid()
        {
            var derefValid = this != Empty;
            if (derefValid)
            {
                derefValid = (await DerefAsync()) != null;
            }
            return derefValid;
        }


        /// <summary>
        /// Built through the string constructor, so it gets the FIXTUREASSEMBLY prefix.
        /// </summary>
        public static readonly FixtureAssemblyRef Empty = new(Guid.Empty.ToString());
    }

}
