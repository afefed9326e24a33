namespace CalypsoConverter.Services
{
    public class ProbeHeadPara
    {
        /// <summary>
        /// Gets the incrementA.
        /// </summary>
        public double incrementA { get; set; }

        /// <summary>
        /// -1 marks an angle limit that has not been set.
        /// </summary>
        public double minAAngle { get; set; } = -1;
        public double maxAAngle { get; set; } = -1;

        /// <summary>
        /// Gets the incrementB.
        /// </summary>
        public double incrementB { get; set; }

        public double minBAngle { get; set; } = -1;
        public double maxBAngle { get; set; } = -1;
    }
}
