/*
 * Carries the validation on or off setting and implements IValidationSettings.
 */
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Communication.Messaging.Settings
{
    [System.Serializable]
    public class ValidationSettingsChangedEvent : SettingsChangedEvent, IValidationSettings
    {
        /// <summary>
        /// Defaults to true for the parameterless constructor.
        /// </summary>
        public bool EnableValidation { get; set; } = true;

        public ValidationSettingsChangedEvent(){}

        /// <summary>
        /// Copies the flag from any IValidationSettings; a null argument throws.
        /// </summary>
        public ValidationSettingsChangedEvent( IValidationSettings settings )
        {
            this.EnableValidation = settings.EnableValidation;
        }
    }
}
