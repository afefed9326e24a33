/*
 * Represents a measured torus with theoretical and measured major and minor diameters, and copies
 * it to and from a PCDLRN `Command`. A read accepts only torus commands, lets the base class read
 * the shared data, and then reads the in/out kind, the four diameters and the hits. A write sends
 * the same values back after the base write succeeds. `CreateCommand` adds a torus command, fills
 * it and closes it with an end-of-feature command; `CompareTo` and `Clone` add the torus fields to
 * the base comparison and copy.
 */
using Newtonsoft.Json;
using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class MeasuredTorus : MeasuredFeature
    {
        private CircularFeatureTypeEnum circularFeatureType = CircularFeatureTypeEnum.OUT;

        /// <summary>
        /// Read from and written to the command's general `THEO_DIAM` field; the minor diameters
        /// use the dedicated minor-diameter fields.
        /// </summary>
        private double theoMajorDiameter;

        private double theoMinorDiameter;

        private double measMajorDiameter;

        private double measMinorDiameter;

        /// <summary>
        /// Created or cloned in every constructor, because reading and writing both finish by
        /// calling into it.
        /// </summary>
        private BasicHits hits;

        public CircularFeatureTypeEnum CircularFeatureType
        {
            get
            {
                return this.circularFeatureType;
            }
            set
            {
                this.circularFeatureType = value;
            }
        }

        public double TheoMajorDiameter
        {
            get
            {
                return this.theoMajorDiameter;
            }
            set
            {
                this.theoMajorDiameter = value;
            }
        }

        public double TheoMinorDiameter
        {
            get
            {
                return this.theoMinorDiameter;
            }
            set
            {
                this.theoMinorDiameter = value;
            }
        }

        public double MeasMajorDiameter
        {
            get
            {
                return this.measMajorDiameter;
            }
            set
            {
                this.measMajorDiameter = value;
            }
        }

        public double MeasMinorDiameter
        {
            get
            {
                return this.measMinorDiameter;
            }
            set
            {
                this.measMinorDiameter = value;
            }
        }

        /// <summary>
        /// Kept out of JSON. Each access builds a new list holding only the torus type.
        /// </summary>
        [JsonIgnore]
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>()
        {
            OBTYPE.MEASURED_TORUS
        };

        public BasicHits Hits
        {
            get => this.hits;
            set => this.hits = value;
        }

        public MeasuredTorus()
        {
            this.circularFeatureType = CircularFeatureTypeEnum.OUT;
            this.theoMajorDiameter = 0.0;
            this.theoMinorDiameter = 0.0;
            this.measMajorDiameter = 0.0;
            this.measMinorDiameter = 0.0;
            this.hits = new BasicHits();
        }

        /// <summary>
        /// `Hits` is set before the read because the read fills it last. The read's result is
        /// discarded, so a command that cannot be read still yields an object, holding whatever was
        /// assigned before the failure.
        /// </summary>
        public MeasuredTorus(Command cmd)
        {
            this.hits = new BasicHits();
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// The base copy runs first, then the four diameters are copied by value and the hits are
        /// cloned so the copies do not share hit data.
        /// </summary>
        public MeasuredTorus(MeasuredTorus input)
          : base((MeasuredFeature)input)
        {
            this.CircularFeatureType = input.CircularFeatureType;
            this.TheoMajorDiameter = input.TheoMajorDiameter;
            this.TheoMinorDiameter = input.TheoMinorDiameter;
            this.MeasMajorDiameter = input.MeasMajorDiameter;
            this.MeasMinorDiameter = input.MeasMinorDiameter;
            this.Hits = input.Hits.Clone() as BasicHits;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // A command that is not a measured torus returns false before the base class reads
            // anything.
            if (cmd.Type != OBTYPE.MEASURED_TORUS)
                return false;
            try
            {
                if (base.fromPcdmisCommand(cmd))
                {
                    // Only the exact text "OUT" gives 1. Every other text gives 2, and the number
                    // is cast to the enum without checking.
                    int num = cmd.GetText(ENUM_FIELD_TYPES.INOUT_TYPE, 0) == "OUT" ? 1 : 2;
                    this.circularFeatureType = (CircularFeatureTypeEnum)num;
                    // The major diameters come from `THEO_DIAM` and `MEAS_DIAM`. All four texts
                    // are parsed with the current culture, and the first one that fails to parse
                    // throws, so the catch returns false with the earlier fields already changed.
                    this.theoMajorDiameter = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_DIAM, 0));
                    this.theoMinorDiameter = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_MINOR_DIAMETER, 0));
                    this.measMajorDiameter = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_DIAM, 0));
                    this.measMinorDiameter = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_MINOR_DIAMETER, 0));
                    // The hits read's result is ignored, so the method can still return true if it
                    // fails.
                    this.Hits.fromPcdmisCommand(cmd);
                }
                else
                    return false;
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                if (base.toPcdmisCommand(ref cmd))
                {
                    // The toggle index is the enum's numeric value. The four diameters then go
                    // back to the same fields the read uses, as current-culture text.
                    cmd.SetToggleString((int)this.circularFeatureType, ENUM_FIELD_TYPES.INOUT_TYPE, 0);
                    cmd.PutText(this.theoMajorDiameter.ToString(), ENUM_FIELD_TYPES.THEO_DIAM, 0);
                    cmd.PutText(this.theoMinorDiameter.ToString(), ENUM_FIELD_TYPES.THEO_MINOR_DIAMETER, 0);
                    cmd.PutText(this.measMajorDiameter.ToString(), ENUM_FIELD_TYPES.MEAS_DIAM, 0);
                    cmd.PutText(this.measMinorDiameter.ToString(), ENUM_FIELD_TYPES.MEAS_MINOR_DIAMETER, 0);
                    this.Hits.toPcdmisCommand(ref cmd);
                }
                else
                    return false;
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Adds a torus command and returns it even if `toPcdmisCommand` fails. The result is null
        /// if the part program returned no command.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command command = partProgram.Commands.Add(OBTYPE.MEASURED_TORUS, true);
            // The end-of-feature command is added only after a non-null command has been fully
            // written.
            if (command != null && this.toPcdmisCommand(ref command))
                partProgram.Commands.Add(OBTYPE.END_MEASURED_FEATURE, true);
            return command;
        }

        /// <summary>
        /// An equality test only: it returns 0 when the base comparison, in/out kind, all four
        /// diameters and the hits match, and -1 for any difference or a non-torus object. The
        /// diameters are compared without tolerance.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is MeasuredTorus))
                return -1;
            MeasuredTorus measuredTorus = obj as MeasuredTorus;
            return base.CompareTo((object)(obj as MeasuredFeature)) == 0 && this.CircularFeatureType == measuredTorus.CircularFeatureType && (this.TheoMajorDiameter == measuredTorus.TheoMajorDiameter && this.TheoMinorDiameter == measuredTorus.TheoMinorDiameter && (this.MeasMajorDiameter == measuredTorus.MeasMajorDiameter && this.MeasMinorDiameter == measuredTorus.MeasMinorDiameter)) && this.Hits.CompareTo(measuredTorus.Hits) == 0 ? 0 : -1;
        }

        /// <summary>
        /// Builds the clone through the copy constructor, so the hits are cloned rather than
        /// shared.
        /// </summary>
        public override object Clone() => (object)new MeasuredTorus(this);
    }
}
