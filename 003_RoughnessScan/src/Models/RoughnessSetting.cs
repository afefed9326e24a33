/*
 * Holds one roughness measurement setup: λc, λs, Ln, Lt, pre- and post-travel, section count,
 * point spacing, accepted Rz/Rt, Ra and RSm ranges, and unit and caption strings, serialized as
 * attributes of a RoughnessData element. Writing LambdaC, PreTravel, PostTravel or
 * NumberOfSections runs recalculate, which derives Ln and Lt. A direct write to Ln or Lt stands
 * until the next such write. The system constructor fills metric or inch defaults, and copyFrom
 * transfers another instance's values.
 */
namespace RoughnessScan.Models
{
    using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
    using RoughnessScan.Properties;
    using System;
    using System.Runtime.CompilerServices;
    using System.Xml.Serialization;

    [XmlRoot(ElementName = "RoughnessData")]
    public class RoughnessSetting : NotifyPropertyViewModel
    {

        /// <summary>
        /// This property has no XmlAttribute, so XmlSerializer writes it as a child element. Only
        /// the system constructor sets it.
        /// </summary>
        public RoughnessParameterSystemEnum RoughnessSystem { get => Get<RoughnessParameterSystemEnum>(); set => Set(value); }

        /// <summary>
        /// The range limits are only displayed. Nothing in this class compares them or checks that
        /// each minimum is below its maximum.
        /// </summary>
        [XmlAttribute] public double MinRtRzInMicro { get => Get<double>(); set => Set(value); }
        [XmlAttribute] public double MaxRtRzInMicro { get => Get<double>(); set => Set(value); }
        [XmlAttribute] public double MinRaInMicro { get => Get<double>(); set => Set(value); }
        [XmlAttribute] public double MaxRaInMicro { get => Get<double>(); set => Set(value); }
        [XmlAttribute] public double MinRSm { get => Get<double>(); set => Set(value); }
        [XmlAttribute] public double MaxRSm { get => Get<double>(); set => Set(value); }

        /// <summary>
        /// The computed labels are left out of XML and formatted with the current culture. With a
        /// point decimal separator, the metric defaults give Rz/Rt(&gt;0.5...10), Ra(&gt;0.1...2),
        /// RSm(&gt;0.13...0.4).
        /// </summary>
        [XmlIgnore]
        public string WholeRangeLabel => String.Format("Rz/Rt(>{0}...{1}), Ra(>{2}...{3}), RSm(>{4}...{5})", MinRtRzInMicro, MaxRtRzInMicro, MinRaInMicro, MaxRaInMicro, MinRSm, MaxRSm);
        [XmlIgnore]
        public string RtRzRangeLabel => String.Format(">{0}...{1}", MinRtRzInMicro, MaxRtRzInMicro);
        [XmlIgnore]
        public string RaRangeLabel => String.Format(">{0}...{1}", MinRaInMicro, MaxRaInMicro);
        [XmlIgnore]
        public string RSmRangeLabel => String.Format(">{0}...{1}", MinRSm, MaxRSm);

        /// <summary>
        /// Among the lengths, only LambdaC triggers recalculate, and only when Set reports a
        /// change. LambdaS, Ln and Lt are plain stores.
        /// </summary>
        [XmlAttribute] public double LambdaC { get => Get<double>(); set { if (Set(value)) { recalculate(); }; } }
        [XmlAttribute] public double LambdaS { get => Get<double>(); set => Set(value); }
        [XmlAttribute] public double Ln { get => Get<double>(); set => Set(value); }
        [XmlAttribute] public double Lt { get => Get<double>(); set => Set(value); }


        /// <summary>
        /// Pre-travel
        ///   0 - None
        ///   1 - Half length
        ///   2 - Lc length
        /// </summary>
        [XmlAttribute] public int PreTravel { get => Get<int>(); set { if (Set(value)) { recalculate(); if (SyncPreAndPostTravel) { PostTravel = PreTravel; } } } }

        /// <summary>
        /// Post-travel
        ///   0 - None
        ///   1 - Half length
        ///   2 - Lc length
        /// </summary>
        [XmlAttribute] public int PostTravel { get => Get<int>(); set { if (Set(value)) { recalculate(); if (SyncPreAndPostTravel) { PreTravel = PostTravel; } } } }

        /// <summary>
        /// Turning sync on copies PreTravel into PostTravel at once. While sync is on, each travel
        /// setter mirrors its new value into the other, and the mirrored setter then writes back
        /// the value it already holds. Like RoughnessSystem, this is written as an element.
        /// </summary>
        public bool SyncPreAndPostTravel { get => Get<bool>(); set { Set(value); if (value) { PostTravel = PreTravel; } } }

        /// <summary>
        /// A section count of 0 makes Ln zero, so Lt is just the two travel lengths.
        /// </summary>
        [XmlAttribute] public int NumberOfSections { get => Get<int>(); set { if (Set(value)) { recalculate(); } } }

        /// <summary>
        /// Unlike the other numeric inputs, PointDistance does not feed recalculate.
        /// </summary>
        [XmlAttribute] public double PointDistance { get => Get<double>(); set { Set(value); } }

        /// <summary>
        /// The parameterless constructor leaves captions and unit strings null, so a deserialized
        /// setting carries only the text it was saved with.
        /// </summary>
        [XmlAttribute] public string LambdaCDisplayString { get => Get<string>(); set => Set(value); }
        [XmlAttribute] public string LambdaSDisplayString { get => Get<string>(); set => Set(value); }
        [XmlAttribute] public string LnDisplayString { get => Get<string>(); set => Set(value); }
        [XmlAttribute] public string LtDisplayString { get => Get<string>(); set => Set(value); }
        [XmlAttribute] public string PointDistanceDisplayString { get => Get<string>(); set => Set(value); }

        [XmlAttribute] public string LambdaCUnitString { get => Get<string>(); set => Set(value); }
        [XmlAttribute] public string LambdaSUnitString { get => Get<string>(); set => Set(value); }
        [XmlAttribute] public string LnUnitString { get => Get<string>(); set => Set(value); }
        [XmlAttribute] public string LtUnitString { get => Get<string>(); set => Set(value); }
        [XmlAttribute] public string PointDistanceUnitString { get => Get<string>(); set => Set(value); }

        /// <summary>
        /// Trace of the setter side effects: LambdaC 0.8 recalculates with zero sections. The
        /// literal Ln 4.8 and Lt 4.0 are then overwritten when NumberOfSections 5 gives Ln 4.0. The
        /// two travels of 1 each add 0.4, ending at Ln 4.0 and Lt 4.8.
        /// </summary>
        public RoughnessSetting()
        {
            LambdaC = 0.8;
            LambdaS = 2.5;
            Ln = 4.8;
            Lt = 4.0;
            NumberOfSections = 5;
            PreTravel = 1;
            PostTravel = 1;
            PointDistance = 0.5;
        }

        /// <summary>
        /// Sections and travels are set while λc is still zero, so they derive Ln and Lt as zero.
        /// The real values follow inside the switch.
        /// </summary>
        public RoughnessSetting(RoughnessParameterSystemEnum system)
        {
            RoughnessSystem = system;
            NumberOfSections = 5;
            PreTravel = 1;
            PostTravel = 1;
            // Any other system value leaves units, ranges, λc and point distance unset, with Ln
            // and Lt zero.
            switch (system)
            {
                // LambdaC 0.8 derives Ln 4.0 and Lt 4.0 + 0.4 + 0.4 = 4.8, matching the literals
                // written right after it.
                case (RoughnessParameterSystemEnum.Metric):
                    LambdaCUnitString = Resources.UnitMm ?? "";
                    LambdaSUnitString = Resources.UnitMicron ?? "";
                    LnUnitString = Resources.UnitMm ?? "";
                    LtUnitString = Resources.UnitMm ?? "";
                    PointDistanceUnitString = Resources.UnitMicron ?? "";

                    LambdaCDisplayString = "λc (" + Resources.UnitMm + ")";
                    LambdaSDisplayString = "λs (" + Resources.UnitMicron + ")";
                    LnDisplayString = "Ln (" + Resources.UnitMm + ")";
                    LtDisplayString = "Lt (" + Resources.UnitMm + ")";
                    PointDistanceDisplayString = Resources.PointDistance + " (" + Resources.UnitMicron + ")";

                    MinRtRzInMicro = 0.5;
                    MaxRtRzInMicro = 10.0;
                    MinRaInMicro = 0.1;
                    MaxRaInMicro = 2.0;
                    MinRSm = 0.13;
                    MaxRSm = 0.4;

                    // Metric
                    LambdaC = 0.8;
                    LambdaS = 2.5;
                    Ln = 4.0;
                    Lt = 4.8;
                    PointDistance = 0.5;

                    break;
                case (RoughnessParameterSystemEnum.English):
                    LambdaCUnitString = Resources.UnitInch ?? "";
                    LambdaSUnitString = Resources.UnitMicroInch ?? "";
                    LnUnitString = Resources.UnitInch ?? "";
                    LtUnitString = Resources.UnitInch ?? "";
                    PointDistanceUnitString = Resources.UnitMicroInch ?? "";

                    LambdaCDisplayString = "λc (" + Resources.UnitInch + ")";
                    LambdaSDisplayString = "λs (" + Resources.UnitMicroInch + ")";
                    LnDisplayString = "Ln (" + Resources.UnitInch + ")";
                    LtDisplayString = "Lt (" + Resources.UnitInch + ")";
                    PointDistanceDisplayString = Resources.PointDistance + " (" + Resources.UnitMicroInch + ")";

                    MinRtRzInMicro = 0.02;
                    MaxRtRzInMicro = 0.4;
                    MinRaInMicro = 0.004;
                    MaxRaInMicro = 0.08;
                    MinRSm = 5000;
                    MaxRSm = 16000;

                    // English
                    LambdaC = 0.03;
                    LambdaS = 100.0;
                    // Ln and Lt are written after LambdaC, and their setters do not recalculate,
                    // so these literals are the values kept.
                    Ln = 0.16;
                    Lt = 0.19;
                    PointDistance = 20.0;
                    break;
            }
        }

        /// <summary>
        /// Order matters: LambdaC, travel and section count rederive Ln and Lt, so the copied Ln
        /// and Lt end up as the recalculated values. Display strings, the roughness system and the
        /// sync flag are not copied, but sync is turned off when the source's travels differ, so
        /// both travels copy as they are.
        /// </summary>
        public void copyFrom(RoughnessSetting roughnessSetting)
        {
            LambdaC = roughnessSetting.LambdaC;
            LambdaS = roughnessSetting.LambdaS;
            Ln = roughnessSetting.Ln;
            Lt = roughnessSetting.Lt;
            if (roughnessSetting.PreTravel != roughnessSetting.PostTravel)
                SyncPreAndPostTravel = false;
            PreTravel = roughnessSetting.PreTravel;
            PostTravel = roughnessSetting.PostTravel;
            NumberOfSections = roughnessSetting.NumberOfSections;
            MinRtRzInMicro = roughnessSetting.MinRtRzInMicro;
            MaxRtRzInMicro = roughnessSetting.MaxRtRzInMicro;
            MinRaInMicro = roughnessSetting.MinRaInMicro;
            MaxRaInMicro = roughnessSetting.MaxRaInMicro;
            MinRSm = roughnessSetting.MinRSm;
            MaxRSm = roughnessSetting.MaxRSm;
            // PointDistance and the range limits are plain stores, so their place in this sequence
            // does not matter.
            PointDistance = roughnessSetting.PointDistance;

            LambdaCUnitString = roughnessSetting.LambdaCUnitString;
            LambdaSUnitString = roughnessSetting.LambdaSUnitString;
            LnUnitString = roughnessSetting.LnUnitString;
            LtUnitString = roughnessSetting.LtUnitString;
            PointDistanceUnitString = roughnessSetting.PointDistanceUnitString;
        }

        /// <summary>
        /// Lt = Ln + pre + post
        /// pre =
        ///   none: 0.0,
        ///   half: lamdaC / 2.0,
        ///   full: lamdaC;
        /// post =
        ///   none: 0.0,
        ///   half: lamdaC / 2.0,
        ///   full: lamdaC;
        /// Where Ln = lamdaC * nSections;
        /// </summary>
        private void recalculate()
        {
            double _pre;
            // Any travel value other than 0 or 1 counts as a full λc, so 2 and out-of-range codes
            // behave alike.
            if (PreTravel == 0) { _pre = 0.0; }
            else if (PreTravel == 1) { _pre = LambdaC / 2.0; }
            else { _pre = LambdaC; }

            double _post;
            if (PostTravel == 0) { _post = 0.0; }
            else if (PostTravel == 1) { _post = LambdaC / 2.0; }
            else { _post = LambdaC; }

            // The Ln and Lt setters do not call back into recalculate, so these writes cannot
            // recurse. Example: λc 0.8, 5 sections, pre 1 and post 2 give Ln 4.0 and Lt 4.0 + 0.4
            // + 0.8 = 5.2.
            Ln = LambdaC * NumberOfSections;
            Lt = Ln + _pre + _post;
        }

    }
}
