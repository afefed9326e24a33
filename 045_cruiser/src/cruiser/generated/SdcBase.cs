/*
 * Abstract root for types that report a JSON type tag, which is excluded from serialization.
 */
using Newtonsoft.Json;

namespace cruiser.generated
{
  public abstract class SdcBase
  {
    [JsonIgnore]
    protected abstract string SdcJsonType { get; }

    public SdcBase(SdcBase source) {
    }

    public SdcBase() {
    }
  }
}
