/*
 * Stylus tip offsets along X, Y and Z plus the tip diameter.
 */
namespace CalypsoConverter.Models.Features
{
    public class StylusInfo
    {
        public double offsetX { get; set; }
        public double offsetY { get; set; }
        public double offsetZ { get; set; }

        public double tipDiameter { get; set; }

    }
}
