/*
 * Holds one roughness evaluation setup, LambdaC, LambdaS, Ln, Lt, travel codes, section count,
 * point spacing, Rz/Rt, Ra and RSm bounds and unit labels, stored as XML attributes of
 * RoughnessData. Values live in the NotifyPropertyViewModel base through Get and Set. Setting
 * LambdaC, PreTravel, PostTravel or NumberOfSections recalculates Ln and Lt when Set returns true,
 * replacing any Ln or Lt assigned earlier, so assignment order decides the final lengths. With
 * SyncPreAndPostTravel on, each travel setter copies its value to the other.
 */
using System.Xml.Serialization;
using CytaVik.Toolkit.Localization;
using CytaVik.Toolkit.MathTools;

namespace ConstructedRoughnessScan.Models
{
    [XmlRoot(ElementName = "RoughnessData")]
    public class RoughnessSetting : Cannoli.v4_0.Base.NotifyPropertyViewModel
    {
        public RoughnessParameterSystemEnum RoughnessSystem
        {
            get => Get<RoughnessParameterSystemEnum>();
            set => Set(value);
        }

        [XmlAttribute]
        public double MinRtRzInMicro
        {
            get => Get<double>();
            set => Set(value);
        }

        [XmlAttribute]
        public double MaxRtRzInMicro
        {
            get => Get<double>();
            set => Set(value);
        }

        [XmlAttribute]
        public double MinRaInMicro
        {
            get => Get<double>();
            set => Set(value);
        }

        [XmlAttribute]
        public double MaxRaInMicro
        {
            get => Get<double>();
            set => Set(value);
        }

        [XmlAttribute]
        public double MinRSm
        {
            get => Get<double>();
            set => Set(value);
        }

        [XmlAttribute]
        public double MaxRSm
        {
            get => Get<double>();
            set => Set(value);
        }

        /// <summary>
        /// The labels are built on each read from the current bounds; the metric defaults give
        /// "&gt;0.5...10" for RtRzRangeLabel.
        /// </summary>
        [XmlIgnore]
        public string WholeRangeLabel => $"Rz/Rt(>{MinRtRzInMicro}...{MaxRtRzInMicro}), Ra(>{MinRaInMicro}...{MaxRaInMicro}), RSm(>{MinRSm}...{MaxRSm})";
        [XmlIgnore]
        public string RtRzRangeLabel => $">{MinRtRzInMicro}...{MaxRtRzInMicro}";
        [XmlIgnore]
        public string RaRangeLabel => $">{MinRaInMicro}...{MaxRaInMicro}";
        [XmlIgnore]
        public string RSmRangeLabel => $">{MinRSm}...{MaxRSm}";

        [XmlAttribute]
        public double LambdaC
        {
            get => Get<double>();
            // Ln and Lt follow LambdaC only through recalculate, so a changed LambdaC changes both
            // lengths.
            set {if (Set(value)) recalculate();}
        }

        [XmlAttribute]
        public double LambdaS
        {
            get => Get<double>();
            set => Set(value);
        }

        [XmlAttribute]
        public double Ln
        {
            get => Get<double>();
            set => Set(value);
        }

        [XmlAttribute]
        public double Lt
        {
            get => Get<double>();
            set => Set(value);
        }

        /// <summary>
        /// A travel code rather than a length: recalculate maps 0 to none, 1 to half of LambdaC and
        /// any other value to a full LambdaC.
        /// </summary>
        [XmlAttribute]
        public int PreTravel
        {
            get => Get<int>();
            set
            {
                if (Set(value))
                {
                    recalculate();
                    // The mirrored PostTravel setter then assigns PreTravel the value it already
                    // holds.
                    if (SyncPreAndPostTravel)
                        PostTravel = PreTravel;
                }
            }
        }

        [XmlAttribute]
        public int PostTravel
        {
            get => Get<int>();
            set
            {
                if (Set(value))
                {
                    recalculate();
                    if (SyncPreAndPostTravel)
                        PreTravel = PostTravel;
                }
            }
        }

        /// <summary>
        /// Turning sync on copies PreTravel onto PostTravel at once; turning it off leaves both
        /// travels as they are.
        /// </summary>
        public bool SyncPreAndPostTravel
        {
            get => Get<bool>();
            set
            {
                Set(value);
                if (value)
                    PostTravel = PreTravel;
            }
        }

        [XmlAttribute]
        public int NumberOfSections
        {
            get => Get<int>();
            set
            {
                if (Set(value))
                    recalculate();
            }
        }

        [XmlAttribute]
        public double PointDistance
        {
            get => Get<double>();
            set => Set(value);
        }

        [XmlAttribute]
        public string LambdaCDisplayString
        {
            get => Get<string>();
            set => Set(value);
        }

        [XmlAttribute]
        public string LambdaSDisplayString
        {
            get => Get<string>();
            set => Set(value);
        }

        [XmlAttribute]
        public string LnDisplayString
        {
            get => Get<string>();
            set => Set(value);
        }

        [XmlAttribute]
        public string LtDisplayString
        {
            get => Get<string>();
            set => Set(value);
        }

        [XmlAttribute]
        public string PointDistanceDisplayString
        {
            get => Get<string>();
            set => Set(value);
        }

        [XmlAttribute]
        public string LambdaCUnitString
        {
            get => Get<string>();
            set => Set(value);
        }

        [XmlAttribute]
        public string LambdaSUnitString
        {
            get => Get<string>();
            set => Set(value);
        }

        [XmlAttribute]
        public string LnUnitString
        {
            get => Get<string>();
            set => Set(value);
        }

        [XmlAttribute]
        public string LtUnitString
        {
            get => Get<string>();
            set => Set(value);
        }

        [XmlAttribute]
        public string PointDistanceUnitString
        {
            get => Get<string>();
            set => Set(value);
        }

        /// <summary>
        /// Parameterless form for XML deserialization; stored attribute values go through the same
        /// setters, so stored LambdaC, travel and section values recalculate Ln and Lt as they are
        /// applied.
        /// </summary>
        public RoughnessSetting()
        {
            LambdaC = 0.8;
            LambdaS = 2.5;
            // The later NumberOfSections and travel assignments recalculate, so this Ln 4.8 and Lt
            // 4 do not last: with LambdaC 0.8, five sections and both travels at 1, Ln ends as 0.8
            // × 5 = 4 and Lt as 4 + 0.4 + 0.4 = 4.8.
            Ln = 4.8;
            Lt = 4;
            NumberOfSections = 5;
            PreTravel = 1;
            SyncPreAndPostTravel = true;
            // Sync stays off until the stored flag is read, so both travels load as saved.
            SyncPreAndPostTravel = false;
            PointDistance = 0.5;
        }

        /// <summary>
        /// Fills unit labels, display strings, bounds and lengths for Metric or English; any other
        /// enum value gets only the section count and travel.
        /// </summary>
        public RoughnessSetting(RoughnessParameterSystemEnum system)
        {
            RoughnessSystem = system;
            NumberOfSections = 5;
            PreTravel = 1;
            // Sync stays on for settings built by system, unlike the parameterless constructor.
            SyncPreAndPostTravel = true;

            switch(system)
            {
                case RoughnessParameterSystemEnum.Metric:
                    // Unit strings fall back to empty when a resource is null; the display strings
                    // concatenate the resource directly, where a null simply adds nothing.
                    LambdaCUnitString = Properties.Resources.UnitMm ?? "";
                    LambdaSUnitString = Properties.Resources.UnitMicron ?? "";
                    LnUnitString = Properties.Resources.UnitMm ?? "";
                    LtUnitString = Properties.Resources.UnitMm ?? "";
                    PointDistanceUnitString = Properties.Resources.UnitMicron ?? "";

                    LambdaCDisplayString = "λc (" + Properties.Resources.UnitMm + ")";
                    LambdaSDisplayString = "λs (" + Properties.Resources.UnitMicron + ")";
                    LnDisplayString = "Ln (" + Properties.Resources.UnitMm + ")";
                    LtDisplayString = "Lt (" + Properties.Resources.UnitMm + ")";
                    PointDistanceDisplayString = Properties.Resources.PointDistance + " (" + Properties.Resources.UnitMicron + ")";

                    MinRtRzInMicro = 0.5;
                    MaxRtRzInMicro = 10;
                    MinRaInMicro = 0.1;
                    MaxRaInMicro = 2;
                    MinRSm = 0.13;
                    MaxRSm = 0.4;

                    // LambdaC comes after the travels, so its recalculation already gives Ln 4 and
                    // Lt 4.8, the same values the next two lines assign.
                    LambdaC = 0.8;
                    LambdaS = 2.5;
                    Ln = 4;
                    Lt = 4.8;
                    PointDistance = 0.5;

                    break;
                case RoughnessParameterSystemEnum.English:
                    LambdaCUnitString = Properties.Resources.UnitInch ?? "";
                    LambdaSUnitString = Properties.Resources.UnitMicroInch ?? "";
                    LnUnitString = Properties.Resources.UnitInch ?? "";
                    LtUnitString = Properties.Resources.UnitInch ?? "";
                    PointDistanceUnitString = Properties.Resources.UnitMicroInch ?? "";

                    LambdaCDisplayString = "λc (" + Properties.Resources.UnitInch + ")";
                    LambdaSDisplayString = "λs (" + Properties.Resources.UnitMicroInch + ")";
                    LnDisplayString = "Ln (" + Properties.Resources.UnitInch + ")";
                    LtDisplayString = "Lt (" + Properties.Resources.UnitInch + ")";
                    PointDistanceDisplayString = Properties.Resources.PointDistance + " (" + Properties.Resources.UnitMicroInch + ")";

                    MinRtRzInMicro = 0.02;
                    MaxRtRzInMicro = 0.4;
                    MinRaInMicro = 0.004;
                    MaxRaInMicro = 0.08;
                    MinRSm = 5000;
                    MaxRSm = 16000;

                    // Here the recalculation gives Ln 0.03 × 5 = 0.15 and Lt 0.15 + 0.015 + 0.015
                    // = 0.18, but the next two lines replace them with 0.16 and 0.19, and nothing
                    // after them recalculates.
                    LambdaC = 0.03;
                    LambdaS = 100;
                    Ln = 0.16;
                    Lt = 0.19;
                    PointDistance = 20;
                    break;
            }
        }

        /// <summary>
        /// The system, display strings and sync flag are not copied, but sync is turned off when the
        /// source's travels differ, so both travels copy as they are. Because the travel setters
        /// sync and recalculate, the final Ln and Lt depend on this assignment order rather than on
        /// the source's Ln and Lt.
        /// </summary>
        public void copyFrom(RoughnessSetting roughnessSetting)
        {
            LambdaC = roughnessSetting.LambdaC;
            LambdaS = roughnessSetting.LambdaS;
            Ln = roughnessSetting.Ln;
            Lt = roughnessSetting.Lt;
            if (roughnessSetting.PreTravel != roughnessSetting.PostTravel)
                SyncPreAndPostTravel = false;
            // If sync is still on, this line also sets PostTravel, and the next line writes the
            // same value again.
            PreTravel = roughnessSetting.PreTravel;
            PostTravel = roughnessSetting.PostTravel;
            NumberOfSections = roughnessSetting.NumberOfSections;
            MinRtRzInMicro = roughnessSetting.MinRtRzInMicro;
            MaxRtRzInMicro = roughnessSetting.MaxRtRzInMicro;
            MinRaInMicro = roughnessSetting.MinRaInMicro;
            MaxRaInMicro = roughnessSetting.MaxRaInMicro;
            MinRSm = roughnessSetting.MinRSm;
            MaxRSm = roughnessSetting.MaxRSm;
            PointDistance = roughnessSetting.PointDistance;
            LambdaCUnitString = roughnessSetting.LambdaCUnitString;
            LambdaSUnitString = roughnessSetting.LambdaSUnitString;
            LnUnitString = roughnessSetting.LnUnitString;
            LtUnitString = roughnessSetting.LtUnitString;
            PointDistanceUnitString = roughnessSetting.PointDistanceUnitString;
        }

        /// <summary>
        /// Example: LambdaC 0.8, five sections, PreTravel 1 and PostTravel 2 give Ln 4 and Lt 4 +
        /// 0.4 + 0.8 = 5.2.
        /// </summary>
        void recalculate()
        {
            double preTravel;
            if (PreTravel == 0)
                preTravel = 0;
            else if (PreTravel == 1)
                preTravel = LambdaC / 2;
            else
                preTravel = LambdaC;

            double postTravel;
            if (PostTravel == 0)
                postTravel = 0;
            else if (PostTravel == 1)
                postTravel = LambdaC / 2;
            else
                postTravel = LambdaC;

            Ln = LambdaC * NumberOfSections;
            Lt = Ln + preTravel + postTravel;
        }

        public int pointCount()
        {
            // Lt is in mm or inch while PointDistance is in µm or µinch, so the factor 1000 or
            // 1000000 aligns the units. For example 4.8 mm at 0.5 µm gives 9600 points.
            double factor = RoughnessSystem == RoughnessParameterSystemEnum.English ? 1000000 : 1000;
            return (int)(Lt * factor / PointDistance);
        }
    }
}
