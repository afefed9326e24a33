/*
 * Reference whose type prefix comes from the caller. Unlike the sibling references, its string
 * constructor adds no prefix, so Empty holds only the bare GUID text.
 */
using System.ComponentModel;
using cruiser.generated;
using Internal.Schema.V1009.MetIL;

#nullable enable

namespace Internal.Schema.V1009
{
    [TypeConverter(typeof(RefTypeConverter<ComponentRef>))]
    public class ComponentRef : SdcRef
    {
        public ComponentRef(String type, Guid value) : base(type, value)
        {
        }
        public ComponentRef(string value) : base(value)
        {
        }
        public ComponentRef(SdcRef value) : base(value)
        {
        }

        public static readonly ComponentRef Empty = new(Guid.Empty.ToString());
    }
}
