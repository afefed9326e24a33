using EnumTypes;

namespace EnumStrings
{
    public class SensorTypeStrings : TypeStringsTwoWay<SensorTypeEnum>
    {
        /// <summary>
        /// Should not be called outside this assembly.
        /// </summary>
        protected override void PopulateMap()
        {
            // Keys mix case ("ANALOG" beside "Camera"), so lookups must match each key's exact
            // case.
            map.Add(SensorTypeEnum.Analog, "ANALOG");
            map.Add(SensorTypeEnum.TTP, "TTP");
            map.Add(SensorTypeEnum.Vision, "Camera");
            map.Add(SensorTypeEnum.Laser, "Laser");
        }

        /// <summary>
        /// The one and only instance of this class.
        /// </summary>
        public static readonly SensorTypeStrings Instance = new SensorTypeStrings();
    }
}
