using System;
using LanreFen.BlueFire.Core.Data.Measurements;
using Newtonsoft.Json;

namespace BlueFire.Core.Data.Measurements.Infos
{
    /// <summary>
    /// Defaults give 20, 0.2 and 1013 when nothing is set or deserialized.
    /// </summary>
    [Serializable]
    public class WeatherInfo : IWeatherInfo
    {
        /// <summary>
        /// Value current tempature
        /// </summary>
        public double Temperature { get; set; } = 20;

        /// <summary>
        /// Current Humidity in percent. 
        /// </summary>
        public double Humidity { get; set; } = 0.2;

        /// <summary>
        /// Current air pressure in millibar. 
        /// </summary>
        public double Pressure { get; set; } = 1013;

        /// <summary>
        /// Ctor
        /// </summary>
        [JsonConstructor]
        public WeatherInfo()
        {
        }

        /// <summary>
        /// Ctor
        /// </summary>
        public WeatherInfo(double temperature, double humidity, double pressure)
        {
            // No range checks are made, so any value passed in is stored as given.
            Temperature = temperature;
            Humidity = humidity;
            Pressure = pressure;
        }
    }
}
