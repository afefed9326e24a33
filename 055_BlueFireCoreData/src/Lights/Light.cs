using BlueFire.Core.Data.Interfaces;
using LanreFen.BlueFire.Core.Math;
using System;


namespace BlueFire.Core.Data.Lights
{

    /// <summary>
    /// Basic light definition.
    /// </summary>
    [Serializable]
    public class Light : VisualItem
    {

        #region Properties
        /// <summary>
        /// Light attenuation
        /// </summary>
        public double Attenuation { get; set; }

        /// <summary>
        /// Diffuse factor 
        /// </summary>
        public double Diffuse { get; set; }

        /// <summary>
        /// Specular 
        /// </summary>
        public double Specular { get; set; }

        /// <summary>
        /// Light intensity
        /// </summary>
        public double Intensity { get; set; }

        #endregion

    }
}
