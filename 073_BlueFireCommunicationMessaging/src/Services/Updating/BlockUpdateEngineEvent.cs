/*
 * Blocks or unblocks the update engine through one flag.
 */
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Updating
{
    [System.Serializable]
    public class BlockUpdateEngineEvent : ServiceEvent
    {
        public BlockUpdateEngineEvent( bool block )
        {
            Block = block;
        }

        public bool Block { get; set; }
    }
}
