/*
 * Reports whether undo and redo are currently possible.
 */
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.UndoRedo
{
    [System.Serializable]
    public class CanUndoRedoChangedEvent : ServiceEvent
    {
        /// <summary>
        /// Json.NET fills both flags through this constructor by parameter name.
        /// </summary>
        [JsonConstructor]
        public CanUndoRedoChangedEvent( bool canUndo, bool canRedo )
        {
            CanUndo = canUndo;
            CanRedo = canRedo;
        }

        public bool CanUndo { get; set; }
        public bool CanRedo { get; set; }
    }
}
