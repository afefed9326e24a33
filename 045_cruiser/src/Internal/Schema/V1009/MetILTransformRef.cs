/*
 * Reference under a "TRANSFORM" prefix that links instruction inputs and outputs. Unlike the other
 * typed references, it has no Dereferencer, so it only carries an identity.
 */
using System.ComponentModel;
using cruiser.generated;
using Internal.Schema.V1009.MetIL;

#nullable enable

namespace Internal.Schema.V1009
{
    [TypeConverter(typeof(RefTypeConverter<MetILTransformRef>))]
    public class MetILTransformRef : SdcRef
    {
        public MetILTransformRef() : base("TRANSFORM", Guid.NewGuid())
        {
        }
        public MetILTransformRef(Guid value) : base("TRANSFORM", value)
        {
        }
        /// <summary>
        /// A colonless value such as "t1" becomes "TRANSFORM:t1".
        /// </summary>
        public MetILTransformRef(string value)
            : base(value.Contains(":") ? value : "TRANSFORM:" + value)
        {
        }
        public MetILTransformRef(SdcRef value) : base(value)
        {
        }

        public static readonly MetILTransformRef Empty = new(Guid.Empty.ToString());

    }
}
