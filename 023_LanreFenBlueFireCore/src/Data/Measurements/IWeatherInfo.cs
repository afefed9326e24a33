namespace LanreFen.BlueFire.Core.Data.Measurements
{
    /// <summary>
    /// Ambient conditions in fixed SI-based units, whatever unit system is in use.
    /// </summary>
    public interface IWeatherInfo
    {
        /// <summary> Degree Celsius  </summary>
        double Temperature { get; }

        /// <summary> Percent from 0.0 to 1.0 </summary>
        double Humidity { get; }

        /// <summary> Pascal = N/m^2 = kg/(m*s^2) = Pa</summary>
        double Pressure { get; }
    }
}
