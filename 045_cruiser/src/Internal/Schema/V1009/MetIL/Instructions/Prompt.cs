// The prompt shown to the operator by a manual instruction (manual position, manual measure point):
// its message text, as the later schema's prompt instruction carries it.
using Newtonsoft.Json;

namespace Internal.Schema.V1009.MetIL.Instructions
{
    public class Prompt
    {
        [JsonProperty] public string Message = "";
    }
}
