/*
 * Typed reference to a ToolComponentEndData, held on the SdcBusinessEntityRef base under an
 * "ENDDATA" prefix. It is resolved through a static Dereferencer shared by all instances. That
 * Dereferencer must be assigned before DerefAsync, or IsValid on a non-Empty reference, is called.
 */
using System.ComponentModel;
using System.Text.Json.Serialization;
using System.Threading.Tasks;
using cruiser.generated;
using cruiser.lanrefen.prd.v1_0_0;
using Internal.Schema.V1009.Exceptions;
using Internal.Schema.V1009.MetIL;


namespace Internal.Schema.V1009
{
    [TypeConverter(typeof(RefTypeConverter<ToolComponentEndDataRef>))]
    public class ToolComponentEndDataRef : SdcBusinessEntityRef
    {
        public ToolComponentEndDataRef() : base("ENDDATA", Guid.NewGuid())
        {
        }

        public ToolComponentEndDataRef(Guid value) : base("ENDDATA", value)
        {
        }

        /// <summary>
        /// "e1" becomes "ENDDATA:e1", while any value containing a colon is passed on as is.
        /// </summary>
        public ToolComponentEndDataRef(string value)
            : base(value.Contains(":") ? value : "ENDDATA:" + value)
        {
        }


        public ToolComponentEndDataRef(SdcRef value) : base(value)
        {
        }

        /// <summary>
        /// Hands the other reference's AsString straight to the base, so no ENDDATA prefix is added
        /// here.
        /// </summary>
        public ToolComponentEndDataRef(SdcBusinessEntityRef reference) : base(reference.AsString)
        {
        }

        public static readonly ToolComponentEndDataRef Empty = new(Guid.Empty.ToString());

        public static Func<ToolComponentEndDataRef, Task<ToolComponentEndData>> Dereferencer { get; set; }

        public async Task<ToolComponentEndData> DerefAsync()
        {
            if (Dereferencer == null) {
                throw new DereferencerNotConfiguredException<ToolComponentEndDataRef>();
            }

            return await Dereferencer(this);
        }

        public async Task<bool> IsValid()
        {
            return this != Empty && await DerefAsync() != null;
        }

        public static readonly Type TypeReferredTo = typeof(ToolComponentEndData);
    }
}
