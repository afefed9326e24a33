using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.generated
{
    public interface ISdc__Ref
    {
        String AsString { get; }
        Guid AsGuid { get; }
        String GuidString { get; }

    } //-- END OF INTERFACE ISdc__Ref
} //-- END OF NAMESPACE BelleZa.SdcSchema.lanrefen.generated
