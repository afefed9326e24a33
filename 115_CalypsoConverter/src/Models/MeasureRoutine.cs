/*
 * Holds a whole converted measurement routine: part data, global parameters, coordinate systems,
 * features, dimensions and assist commands. toUnitInch forwards the millimetre-to-inch conversion
 * to each coordinate system, feature and dimension in place, skipping null lists.
 * ManCoordinateSystem and BaseCoordinateSystem are converted only if the same instances are also
 * in CoordinateSystems. Calling it twice, or listing one instance twice, divides twice.
 */
using CalypsoConverter.Models.Dimensions;
using CalypsoConverter.Models.Features;
using CalypsoConverter.Validators;
using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using Feature = CalypsoConverter.Models.Features.Feature;
using Dimension = CalypsoConverter.Models.Dimensions.Dimension;

namespace CalypsoConverter.Models
{
    public class MeasureRoutine
    {
        public Part Part { get; set; }
        public GlobalParameters GlobalParameters { get; set; }
        public List<CoordinateSystem> CoordinateSystems { get; set; }
        public CoordinateSystem ManCoordinateSystem { get; set; }
        public CoordinateSystem BaseCoordinateSystem { get; set; }
        public List<Feature> Features { get; set; }
        public List<Dimension> Dimensions { get; set; }
        public List<AssistCommand> AssistCommands { get; set; }
        /// <summary>
        /// Only AssistCommands starts as an empty list; every other collection stays null until
        /// assigned.
        /// </summary>
        public MeasureRoutine()
        {
            AssistCommands = new List<AssistCommand>();           
        }
        public void toUnitInch()
        {
            if (CoordinateSystems != null)
            {
                foreach (var coord in CoordinateSystems)
                {
                    coord.toUnitInch();
                }
            }
            if (Features != null)
            {
                foreach (var feat in Features)
                {
                    feat.toUnitInch();
                }
            }
            if (Dimensions != null)
            {
                foreach (var dim in Dimensions)
                {
                    dim.toUnitInch();
                }
            }
        }
    }

    public class Part
    {
        public string Name { get; set; }
        public string Index { get; set; }
        public string Schema { get; set; }
    }

    public class GlobalParameters
    {
        /// <summary>
        /// The unit this routine's lengths are expressed in.
        /// </summary>
        public UnitEnum Units { get; set; }
        public List<StylusSys> StylusSystems { get; set; }
    }

    /// <summary>
    /// Describes one stylus system by name, stylus type, rotation head type and a flag for whether
    /// CAA is supported.
    /// </summary>
    public class StylusSys
    {
        public string Name { get; set; }
        public StylusType Type { get; set; }
        public RotationHeadType RotationHeadType { get; set; }
        public Boolean CaaSupported { get; set; }
    }
}
