/*
 * Holds scan path definitions. DefinedPaths keeps a declared path count and a list of DefinedPath,
 * each carrying stylus settings, probing parameters and hits. Both copy constructors build new
 * lists and new Hit objects, and toUnitInch passes down from the container to every hit.
 */
using CalypsoConverter.Extensions;
using System.Collections.Generic;

namespace CalypsoConverter.Models.Features
{
    public class DefinedPaths
    {
        public int numberOfPaths { get; set; }
        public List<DefinedPath> definedPaths { get; set; }

        public DefinedPaths() 
        {

        }

        public DefinedPaths(DefinedPaths scanpaths)
        {
            // A null source or a count below 1 leaves definedPaths null, which toUnitInch
            // tolerates. Otherwise the copy walks the source list regardless of numberOfPaths.
            if(scanpaths is null || scanpaths.numberOfPaths < 1) 
            {
                return;
            }
            numberOfPaths = scanpaths.numberOfPaths;
            definedPaths = new List<DefinedPath>();
            foreach (DefinedPath path in scanpaths.definedPaths)
            {
                var newPath = new DefinedPath(path);
                definedPaths.Add(newPath);
            }
        }

        public void toUnitInch()
        {
            if (definedPaths is null) { return; }
            foreach (var path in definedPaths)
            {
                path.toUnitInch();
            }

        }
    }

    public class DefinedPath
    {
        public PathType type { get; set; }
        public string StylusSystem { get; set; }
        public int stylusnumber { get; set; }
        public string stylusname { get; set; }

        public Vector stylusvector { get; set; }

        public StylusInfo stylusinfo { get; set; }
        public TipAngle TipAngle { get; set; }

        public ProbingStrategyType? probingstrategy { get; set; }

        public double speed { get; set; }

        public double point_density_per_mm { get; set; }
        public Recalls recalls { get; set; }

        public List<Hit> Hits { get; set; }

        public double StartAngle { get; set; }

        public double AngleRange { get; set; }

        public double Depth { get; set; }

        public DefinedPath()
        {
            Hits = new List<Hit>();
        }

        /// <summary>
        /// stylusinfo and TipAngle are assigned by reference, so the copy shares those objects with
        /// the source, while recalls and hits are rebuilt. A null source leaves Hits null.
        /// </summary>
        public DefinedPath(DefinedPath path)
        {
            if(path is null) { return; }
            type = path.type;
            stylusname = path.stylusname;
            stylusnumber = path.stylusnumber;
            stylusvector = path.stylusvector;
            stylusinfo = path.stylusinfo;
            TipAngle = path.TipAngle;
            point_density_per_mm = path.point_density_per_mm;
            probingstrategy = path.probingstrategy;
            speed = path.speed;
            StartAngle = path.StartAngle;
            AngleRange = path.AngleRange;
            recalls = path.recalls == null ? null : new Recalls(path.recalls);
            Hits = new List<Hit>();
            if (path.Hits != null)
            {
                foreach (var hit in path.Hits)
                {
                    Hits.Add(new Hit(hit));
                }
            }
        }
        /// <summary>
        /// Only hit coordinates are converted; speed, point_density_per_mm and Depth keep their
        /// values.
        /// </summary>
        public void toUnitInch()
        {
            if (Hits is null) { return; }
            foreach (var hit in Hits)
            {
                hit.toUnitInch();
            }
        }
    }
}
