/*
 * Settings keyed by name for one tool component end. The private constructor leaves creation to
 * code inside the class or to reflection.
 */
#nullable enable

using cruiser.lanrefen.vm.v1_0_0;

namespace Internal.Schema.V1009
{
    public class ToolComponentEndData
    {
        private ToolComponentEndData()
        {
        }
        
        public SdcToolComponentEndRef SdcToolComponentEndRef
        {
            get;
            set;
        }
        
        public readonly Dictionary<string, object> Settings = new Dictionary<string, object>();
    }
}
