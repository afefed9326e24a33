namespace RalraNor.PcdmisAutomationHelper.Interfaces
{
    /// <summary>
    /// Describes the values composing a 3D point
    /// </summary>
    public interface IPoint
    {
        /// <summary>
        /// <para>The point's X point coordinate</para>
        /// </summary>
        double X { get; set; }

        /// <summary>
        /// <para>The point's Y point value</para>
        /// </summary>
        double Y { get; set; }

        /// <summary>
        /// <para>The point's Z point value</para>
        /// </summary>
        double Z { get; set; }
    }

    /// <summary>
    /// Describes the values composing a 3D vector
    /// </summary>
    public interface IVector
    {        
        /// <summary>
        /// The vector's i-axis value
        /// </summary>
        double I { get; set; }

        /// <summary>
        /// The vector's j-axis value
        /// </summary>
        double J { get; set; }

        /// <summary>
        /// The vector's k-axis value
        /// </summary>
        double K { get; set; }
    }
}
