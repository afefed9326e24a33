/*
 * Data holders for a feature pattern: count, excluded indexes, rotation, center, alignment with
 * its transformations, names, a space axis and two Loop levels. Each Loop gives a count, a spacing
 * distance and a direction axis.
 */
using CalypsoConverter.Services;
using CalypsoConverter.Extensions;
using CalypsoConverter.Helpers;
using System.Collections.Generic;
using System.Windows;


namespace CalypsoConverter.Models.Features
{

    public class Pattern
    {
        public string Name { get; set; }
        public int Count { get; set; }
        public PatternType PatternType{ get; set; }
        public List<int> ExcludeIndexes { get; set; }
        public double RotationAngle { get; set; }
        public VectorPoint Center { get; set; }
        public string Alignment { get; set; }
        public List<Transformation> AlignmentTransformations { get; set; }
        public List<string> Names { get; set; }

        public CalypsoAxisType SpaceAxis { get; set; }

        public Loop InnerLoop { get; set; }
        public Loop OuterLoop { get; set; }
    }

    public class Loop
    {
        public int count { get; set; }
        public double Distance { get; set; }
        public CalypsoAxisType PatternDirection{ get; set; }
    }
}
