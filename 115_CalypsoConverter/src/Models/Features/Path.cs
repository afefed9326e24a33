/*
 * A single scan path with its point count, type, center, diameter, angular range and hits. The
 * copy constructor rebuilds the hit list with new Hit objects, and ToUnitInch rescales the
 * diameter and the hits.
 */
using CalypsoConverter.Extensions;
using System.Collections.Generic;

namespace CalypsoConverter.Models.Features
{
    public class Path
    {
        public int numberOfPoints { get; set; }
        public PathType type { get; set; }
        public Vector center { get; set; }
        public double diameter { get; set; }
        public double startAngle { get; set; }
        public double angleRange { get; set; }
        public List<Hit> hits { get; set; }

        public Path()
        {
            hits = new List<Hit>();
        }
        public Path(Path path)
        {
            // path and path.hits must be non-null; center is assigned directly rather than
            // rebuilt.
            this.numberOfPoints = path.numberOfPoints;
            this.type = path.type;
            this.center = path.center;
            this.diameter = path.diameter;
            this.startAngle = path.startAngle;
            this.angleRange = path.angleRange;
            this.hits = new List<Hit>();
            foreach (Hit hit in path.hits)
            {
                this.hits.Add(new Hit(hit));
            }
        }

        public void ToUnitInch()
        {
            // center and the angles are not converted; hits must be non-null.
            diameter = diameter.MMToInch();
            foreach (var hit in hits)
            {
                hit.toUnitInch();
            }
        }

    }
    
}
