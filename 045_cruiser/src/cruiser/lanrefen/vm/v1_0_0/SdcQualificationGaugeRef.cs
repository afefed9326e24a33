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
    /// Points TypeDescriptor-based conversions of SdcQualificationGaugeRef at RefTypeConverter for
    /// this type.
    /// </summary>
    [TypeConverter(typeof(RefTypeConverter<SdcQualificationGaugeRef>))]
    public class SdcQualificationGaugeRef : SdcAbstractHardwareRef
    {
        /// <summary>
        /// Static, so a single lookup is shared by all qualification gauge refs and kept apart from
        /// the other ref classes' lookups. Assign it before calling DerefAsync or IsValid. Its
        /// private getter lets callers set it but not read it.
        /// </summary>
        public static Func<SdcQualificationGaugeRef, Task<SdcQualificationGauge>> Dereferencer { private get; set; }

        /// <summary>
        /// Resolves by calling the configured function with this ref; a null result is passed
        /// straight back to the caller.
        /// </summary>
        public async Task<SdcQualificationGauge> DerefAsync()
        {
            // An unset function throws here rather than yielding a null gauge.
            if (Dereferencer == null)
                throw new DereferencerNotConfiguredException<SdcQualificationGaugeRef>();

            return await Dereferencer(this);
        }

        /// <summary>
        /// Gives true only when the gauge resolves to a non-null object and false when the lookup
        /// throws. A missing Dereferencer still escapes, so a configuration error is not reported
        /// as an invalid ref.
        /// </summary>
        public async Task<bool> IsValid()
        {
            try
            {
                return await DerefAsync() != null;
            }
            catch (DereferencerNotConfiguredException<SdcQualificationGaugeRef>)
            {
                // throw; rethrows with the original stack trace; if this clause were removed, the
                // catch below would swallow the exception.
                throw;
            }
            catch (Exception e)
            {
                // Covers every other failure from the lookup, including the exception from
                // awaiting a null Task.
                return false;
            }
        }
        public SdcQualificationGaugeRef(SdcQualificationGaugeRef source)
            : base(source){}
        public SdcQualificationGaugeRef(string source)
            : base(source){}
        /// <summary>
        /// Tags the ref "QUALIFICATIONGAUGE" and gives it a new random Guid.
        /// </summary>
        public SdcQualificationGaugeRef()
            : base("QUALIFICATIONGAUGE", Guid.NewGuid()){}
        public SdcQualificationGaugeRef(SdcAbstractHardwareRef source)
            : base(source){}
        public SdcQualificationGaugeRef(SdcPartRef source)
            : base(source){}
        public SdcQualificationGaugeRef(SdcComponentRef source)
            : base(source){}
        public SdcQualificationGaugeRef(SdcRef source)
            : base(source){}
        /// <summary>
        /// Passes the "QUALIFICATIONGAUGE" tag through the base (string, Guid) constructor, so only
        /// the id is the caller's.
        /// </summary>
        public SdcQualificationGaugeRef(Guid source)
            : base("QUALIFICATIONGAUGE", source){}
    
        /// <summary>
        /// Hides the inherited Empty so it is typed SdcQualificationGaugeRef.
        /// </summary>
        new public static SdcQualificationGaugeRef Empty = new SdcQualificationGaugeRef(Guid.Empty);
    }
}
