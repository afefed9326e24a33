using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.generated
{
    public interface IRefable
    {
        public Sdc__Ref Ref { get; }
    }
}
