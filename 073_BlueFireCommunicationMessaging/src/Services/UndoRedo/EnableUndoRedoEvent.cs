/*
 * Turns undo and redo on or off through one flag.
 */
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.UndoRedo
{
    [System.Serializable]
    public class EnableUndoRedoEvent : ServiceEvent
    {
        [JsonConstructor]
        public EnableUndoRedoEvent( bool enable )
        {
            Enable = enable;
        }

        public bool Enable { get; set; }
    }
}
