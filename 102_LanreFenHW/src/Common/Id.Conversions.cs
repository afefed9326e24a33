// Conversions of the generated hw.Id message (protos/common/id.proto) to and from Guid, as the
// callers use them (CompensationSet, MetrologyComponent): the value is the Guid's text form.
using System;

namespace LanreFen.HW.Common
{
    public sealed partial class Id
    {
        public static implicit operator Guid(Id id) =>
            id == null || string.IsNullOrEmpty(id.Value) ? Guid.Empty : Guid.Parse(id.Value);

        public static implicit operator Id(Guid guid) => new Id { Value = guid.ToString() };
    }
}
