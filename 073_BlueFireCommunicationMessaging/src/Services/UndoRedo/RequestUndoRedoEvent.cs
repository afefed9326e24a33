/*
 * Carries two separate undo and redo flags; the class does not tie them together.
 */
namespace BlueFire.Communication.Messaging.Services.UndoRedo
{
    [System.Serializable]
    public class RequestUndoRedoEvent : ServiceEvent
    {
        public bool Undo { get; set; }

        public bool Redo { get; set; }
    }
}
