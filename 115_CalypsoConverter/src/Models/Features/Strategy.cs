/*
 * Describes how a feature is measured: strategy type, stylus and probing settings, cylindrical and
 * spherical scan parameters, and the hits, paths and scan paths that carry point coordinates.
 * toUnitInch walks into each nested collection to rescale lengths. createVectorPointsOutFromHits
 * clones a parent's strategy through the copy constructor. That constructor deep-copies hits,
 * paths, scan paths and recalls but shares some other nested objects.
 */
using CalypsoConverter.Services;
using CalypsoConverter.Extensions;
using System.Collections.Generic;

using PcdmisAutomationHelper.Strategies;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace CalypsoConverter.Models.Features
{
    public class Strategy
    {

        public StrategyType type { get; set; }
        public Recalls recalls { get; set; }
        public string shellFeatureID { get; set; }

        public int intersectionResult { get; set; }

        public EvaluationMethod EvaluationMethod { get; set; }

        public double? clearencedistance { get; set; }
        public int? levels { get; set; }

        /// <summary>
        /// One entry per level; toUnitInch converts each entry in place.
        /// </summary>
        public List<double> levelHeight { get; set; }

        public int? hitsperlevel { get; set; }
        public double? depth { get; set; }

        public double? endingOffset { get; set; }
        public double? measuringheight { get; set; }
        public double? startangle { get; set; }
        public double? anglerange { get; set; }

        public ProbingStrategyType? probingstrategy { get; set; }

        public double? speed { get; set; }

        public string stylus_system { get; set; }
        public string stylusname { get; set; }

        public Vector stylusVector { get; set; }

        public StylusInfo stylusInfo { get; set; }
        public TipAngle tipAngle { get; set; }

        /// <summary>
        /// cylindrically
        /// </summary>
        /// 
        public int? NumberOfRotations { get; set; }
        public int? NumberOfPoints { get; set; }
        public int? HitsPerRotation { get; set; }
        public double? Pitch { get; set; }
        public double CornerOffset { get; set; }
        public ProbeDirectionEnum DirectionOfRotation{ get; set; }
        public double? StartLevel { get; set; }

        /// <summary>
        /// spherically
        /// </summary>
        /// 
        public int? NumberOfPointsSemicircles { get; set; }

        public List<Hit> Hits { get; set; }

        public List<Path> Paths { get; set; }

        /// <summary>
        /// The copy constructor always sets this to a new DefinedPaths, even when the source's is
        /// null.
        /// </summary>
        public DefinedPaths ScanPaths { get; set; }

        public string HitsRefSystem { get; set; }

        public bool UserDefinedTheos { get; set; } // true if user changed tip, contact point and approach angle

        public LinkElements LinkElements { get; set; }

        public ConeMethod ConeMethod { get; set; }

        public Pattern Pattern { get; set; }

        public bool RecallsUseExpression { get; set; }

        public Filter Filter { get; set; }
        public double StandardDeviationMultiple { get; set; }
        public ControlElementTypeEnum ControlElementType { get; set; }
        public Point ControlCenter { get; set; }
        /// <summary>
        /// Unset nullable values stay null, and set ones are divided by 25.4, so a measuringheight
        /// of 50.8 becomes 2. speed is scaled the same way, while angles, levels and counts are
        /// untouched. ControlCenter must be non-null; both constructors assign it.
        /// </summary>
        public void toUnitInch()
        {
            clearencedistance = clearencedistance.MMToInch();
            depth = depth.MMToInch();
            endingOffset = endingOffset.MMToInch();
            measuringheight = measuringheight.MMToInch();
            speed = speed.MMToInch();
            Pitch = Pitch.MMToInch();
            CornerOffset = CornerOffset.MMToInch();
            StartLevel = StartLevel.MMToInch();
            if (levelHeight != null) { for (int i = 0; i < levelHeight.Count; i++) { levelHeight[i] = levelHeight[i].MMToInch(); } }
            
            if (Hits != null)
            {
                foreach (var hit in Hits)
                {
                    hit.toUnitInch();
                }
            }
            if(Paths != null)
            {
                foreach (Path path in Paths)
                {
                    path.ToUnitInch();
                }
            }

            if(ScanPaths != null) { ScanPaths.toUnitInch();  }
            ControlCenter.toUnitInch();

        }

        /// <summary>
        /// UserDefinedTheos starts true, and Filter, Hits, Paths and ControlCenter are allocated so
        /// later code can iterate them; ScanPaths and recalls stay null.
        /// </summary>
        public Strategy() 
        {
            UserDefinedTheos = true;
            Filter = new Filter();
            Hits = new List<Hit>();
            Paths = new List<Path>();
            ControlCenter = new Point();
        }

        /// <summary>
        /// strg must be non-null. Hits, Paths and recalls are rebuilt with new objects. Filter,
        /// stylusInfo and tipAngle are the source's instances, so changing them affects both.
        /// Members not assigned here, such as shellFeatureID, levelHeight, LinkElements, ConeMethod
        /// and Pattern, keep their defaults.
        /// </summary>
        public Strategy(Strategy strg) 
        {

            this.type = strg.type;
            this.recalls = strg.recalls == null ? null : new Recalls(strg.recalls);
            this.EvaluationMethod = strg.EvaluationMethod;
            this.clearencedistance = strg.clearencedistance;
            this.levels = strg.levels;
            this.hitsperlevel = strg.hitsperlevel;
            this.depth = strg.depth;
            this.endingOffset = strg.endingOffset;
            this.measuringheight = strg.measuringheight;
            this.startangle = strg.startangle;
            this.anglerange = strg.anglerange;

            this.probingstrategy = strg.probingstrategy;
            this.speed = strg.speed;

            this.stylus_system = strg.stylus_system;
            this.stylusname = strg.stylusname;
            this.stylusVector = strg.stylusVector;
            this.stylusInfo = strg.stylusInfo;
            this.tipAngle = strg.tipAngle;

            this.Hits = new List<Hit>();
            if (strg.Hits != null)
            {
                foreach (Hit hit in strg.Hits)
                {
                    this.Hits.Add(new Hit(hit));
                }
            }

            this.Paths = new List<Path>();
            if (strg.Paths != null)
            {
                foreach (Path path in strg.Paths)
                {
                    this.Paths.Add(new Path(path));
                }
            }
            // A null or empty source gives numberOfPaths 0 and a null definedPaths list, never a
            // null ScanPaths.
            this.ScanPaths = new DefinedPaths(strg.ScanPaths);

            this.NumberOfPoints = strg.NumberOfPoints;
            this.NumberOfRotations = strg.NumberOfRotations;
            this.HitsPerRotation = strg.HitsPerRotation;
            this.Pitch = strg.Pitch;
            this.StartLevel = strg.StartLevel;
            this.DirectionOfRotation = strg.DirectionOfRotation;
            this.CornerOffset = strg.CornerOffset;

            this.UserDefinedTheos = strg.UserDefinedTheos;

            this.Filter = strg.Filter;
            this.RecallsUseExpression = strg.RecallsUseExpression;
            this.ControlElementType = strg.ControlElementType;
            this.ControlCenter = new Point(strg.ControlCenter);
        }

        // determine the StrategyType=Intersect has creation method auto, or mixed with some given shell feature
        public bool hasShellForIntersection()
        {
            // True only for Intersect with a shellFeatureID that is non-empty and not "none" in
            // any letter case: "None" gives false, "PLN1" gives true.
            if (this.type != StrategyType.Intersect)
            {
                return false;
            }
            return (!string.IsNullOrEmpty(this.shellFeatureID) && string.Compare(this.shellFeatureID, "none", true) != 0);
        }
    }
}
