/*
 * Builds the option sets for selection controls: an empty group-name set tagged with a
 * notification name, a sensor-type set and a machine-mode set. The sensor and mode sets are
 * preselected from startup arguments in Core.ArgumentListInfo. The two builders list their enum
 * through Core.EnumUtil and then call their default getters. Those getters read the arguments and
 * fall back to Vision or DCC when reading raises FormatException.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using EnumStrings;
using EnumTypes;

namespace Models
{
    public class OptionsListCreator
    {
        /// <summary>
        /// Starts with no options, and callers fill the collection; the notification name is
        /// carried along with it.
        /// </summary>
        public static GroupNameOptions CreateGroupOptions()
        {
            var groupOptions = new GroupNameOptions
            {
                Options = new ObservableCollection<GroupNameOption>(),
                Notification = "StrategyGroupChanged",
            };
            return groupOptions;
        }

        public static EnumOptions<SensorTypeEnum> CreateSensorOptions()
        {
            var sensorOptions = new EnumOptions<SensorTypeEnum>();
            var singleOptions = Core.EnumUtil.GetValues<SensorTypeEnum>().ToList();
            foreach (var singleOption in singleOptions)
            {
                // Values ordered before Laser in the enum are always offered, Laser is offered
                // only when vision is enabled, and any value after Laser is never offered.
                if (singleOption < SensorTypeEnum.Laser)
                {
                    sensorOptions.Options.Add(singleOption);
                }
                else if (singleOption == SensorTypeEnum.Laser && Core.ArgumentListInfo.IsVisionEnabled())
                {
                    sensorOptions.Options.Add(singleOption);
                }
            }

            sensorOptions.SelectedOption = GetDefaultSensorStatus();
            return sensorOptions;
        }

        public static SensorTypeEnum GetDefaultSensorStatus()
        {
            try
            {
                SensorTypeDefaultLabels.Instance.initialize();
                if (Core.ArgumentListInfo.SensorType != null)
                {
                    return SensorTypeDefaultLabels.Instance.Value(
                        Core.ArgumentListInfo.SensorType);
                }

                return SensorTypeEnum.Vision;
            }
            catch (FormatException)
            {
                return SensorTypeEnum.Vision;
            }
        }

        public static EnumOptions<MachineModeEnum> CreateMachineModeOptions()
        {
            var sensorOptions = new EnumOptions<MachineModeEnum>();
            var singleOptions = Core.EnumUtil.GetValues<MachineModeEnum>().ToList();
            foreach (var singleOption in singleOptions)
            {
                sensorOptions.Options.Add(singleOption);
            }

            sensorOptions.SelectedOption = GetDefaultModeStatus();
            return sensorOptions;
        }

        public static MachineModeEnum GetDefaultModeStatus()
        {
            try
            {
                // The number is cast without checking that it names a defined member, so 7 becomes
                // (MachineModeEnum)7. Only FormatException is caught, and it falls back to DCC.
                return (MachineModeEnum)Convert.ToInt32(Core.ArgumentListInfo.Mode);
            }
            catch (FormatException)
            {
                return MachineModeEnum.DCC;
            }
        }
    }
}
