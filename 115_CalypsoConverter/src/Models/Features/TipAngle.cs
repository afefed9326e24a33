/*
 * Holds two tip angles, A and B, and an angle name.
 */
namespace CalypsoConverter.Models.Features
{
    public class TipAngle
    {
        public double AngleA { get; set; }

        public double AngleB { get; set; }

        public string AngleName { get; set; }
    }
}
