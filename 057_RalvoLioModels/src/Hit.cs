namespace RalvoLio.Models
{
    /// <summary>
    /// Result of a ray query: the hit point and the surface normal there.
    /// </summary>
    public class Hit
    {
        /// <summary>
        ///     Point in 3d space
        /// </summary>
        public Point3 Point { get; set; }

        /// <summary>
        ///     Face normal
        /// </summary>
        public Vector3 Vector { get; set; }
    }
}
