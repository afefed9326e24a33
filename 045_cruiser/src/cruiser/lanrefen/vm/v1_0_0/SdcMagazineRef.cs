// N.B. This code is auto-generated; do not hand edit
#pragma warning disable 0105
using cruiser.generated;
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
    /// Routes TypeDescriptor-based conversions of this type through RefTypeConverter for
    /// SdcMagazineRef.
    /// </summary>
    [TypeConverter(typeof(RefTypeConverter<SdcMagazineRef>))]
    public class SdcMagazineRef : SdcAbstractHardwareRef
    {
        /// <summary>
        /// One static function per class, shared by all magazine refs and separate from the one on
        /// SdcMachineRef. It has to be assigned before any dereference; a private getter means it
        /// can be set from outside but not read.
        /// </summary>
        public static Func<SdcMagazineRef, Task<SdcMagazine>> Dereferencer { private get; set; }

        /// <summary>
        /// Passes this ref to the configured function and returns its result unchanged, which may
        /// be null.
        /// </summary>
        public async Task<SdcMagazine> DerefAsync()
        {
            // Fails fast with the not-configured exception when no function has been set.
            if (Dereferencer == null)
                throw new DereferencerNotConfiguredException<SdcMagazineRef>();

            return await Dereferencer(this);
        }

        /// <summary>
        /// Returns true only if the lookup finishes with a non-null magazine. Lookup failures
        /// become false, but an unset Dereferencer still propagates.
        /// </summary>
        public async Task<bool> IsValid()
        {
            try
            {
                return await DerefAsync() != null;
            }
            catch (DereferencerNotConfiguredException<SdcMagazineRef>)
            {
                // Rethrows with the stack trace intact, so the broader catch below cannot turn a
                // configuration problem into false.
                throw;
            }
            catch (Exception e)
            {
                // Any other exception from the lookup, including awaiting a null Task, counts as
                // not valid.
                return false;
            }
        }
        public SdcMagazineRef(SdcMagazineRef source)
            : base(source){}
        public SdcMagazineRef(string source)
            : base(source){}
        /// <summary>
        /// Each call uses a new random Guid with the "MAGAZINE" tag.
        /// </summary>
        public SdcMagazineRef()
            : base("MAGAZINE", Guid.NewGuid()){}
        public SdcMagazineRef(SdcAbstractHardwareRef source)
            : base(source){}
        public SdcMagazineRef(SdcPartRef source)
            : base(source){}
        public SdcMagazineRef(SdcComponentRef source)
            : base(source){}
        public SdcMagazineRef(SdcRef source)
            : base(source){}
        /// <summary>
        /// Goes through the base (string, Guid) constructor with the "MAGAZINE" tag.
        /// </summary>
        public SdcMagazineRef(Guid source)
            : base("MAGAZINE", source){}
    
        /// <summary>
        /// Hides the inherited Empty with one typed as SdcMagazineRef.
        /// </summary>
        new public static SdcMagazineRef Empty = new SdcMagazineRef(Guid.Empty);
    }
}
