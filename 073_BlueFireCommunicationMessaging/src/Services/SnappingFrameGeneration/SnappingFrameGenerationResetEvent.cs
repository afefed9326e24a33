/*
 * Carries no data; its type alone asks for snapping frame generation to be reset.
 */
namespace BlueFire.Communication.Messaging.Services.SnappingFrameGeneration
{
    [System.Serializable]
    public class SnappingFrameGenerationResetEvent : ServiceEvent
    {
    }
}
