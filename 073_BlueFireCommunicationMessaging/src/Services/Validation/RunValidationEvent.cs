/*
 * Carries the program to validate.
 */
using BlueFire.Core.Data.Programs;

namespace BlueFire.Communication.Messaging.Services.Validation
{
    [System.Serializable]
    public class RunValidationEvent : ValidationEvent
    {
        public Program Program { get; set; }
    }
}
