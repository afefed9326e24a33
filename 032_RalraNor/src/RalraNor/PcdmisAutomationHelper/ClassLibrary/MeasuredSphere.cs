/*
 * Represents a measured sphere and copies it to and from a PCDLRN `Command`. A read checks that
 * the command is a measured sphere and lets the base class read the shared data. It then reads the
 * in/out kind, theoretical and measured diameter and hits. A write pushes the same values back
 * after the base write succeeds. `CreateCommand` builds a new sphere command followed by an
 * end-of-feature command, and `CompareTo` and `Clone` extend the base equality test and copy.
 */
using Newtonsoft.Json;
using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class MeasuredSphere : MeasuredFeature
    {
        private CircularFeatureTypeEnum circularFeatureType = CircularFeatureTypeEnum.OUT;

        private double theoDiameter;

        private double measDiameter;

        /// <summary>
        /// Set in every constructor because the read and write paths both end by calling into it.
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

        public double TheoDiameter
        {
            get
            {
                return this.theoDiameter;
            }
            set
            {
                this.theoDiameter = value;
            }
        }

        public double MeasDiameter
        {
            get
            {
                return this.measDiameter;
            }
            set
            {
                this.measDiameter = value;
            }
        }

        /// <summary>
        /// Kept out of JSON, and a fresh single-entry list is returned on every access.
        /// </summary>
        [JsonIgnore]
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>()
        {
            OBTYPE.MEASURED_SPHERE
        };

        public BasicHits Hits
        {
            get => this.hits;
            set => this.hits = value;
        }

        public MeasuredSphere()
        {
            this.circularFeatureType = CircularFeatureTypeEnum.OUT;
            this.theoDiameter = 0.0;
            this.measDiameter = 0.0;
            this.hits = new BasicHits();
        }

        /// <summary>
        /// `Hits` is created before the read because the read fills it last. A failed read goes
        /// unreported here and leaves the values set before the failure.
        /// </summary>
        public MeasuredSphere(Command cmd)
        {
            this.hits = new BasicHits();
            this.fromPcdmisCommand(cmd);
        }

        public MeasuredSphere(MeasuredSphere input)
          : base((MeasuredFeature)input)
        {
            this.CircularFeatureType = input.CircularFeatureType;
            this.TheoDiameter = input.TheoDiameter;
            this.MeasDiameter = input.MeasDiameter;
            this.Hits = input.Hits.Clone() as BasicHits;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // Any command other than a measured sphere is rejected before anything is read.
            if (cmd.Type != OBTYPE.MEASURED_SPHERE)
                return false;
            try
            {
                if (base.fromPcdmisCommand(cmd))
                {
                    // Exactly "OUT" maps to 1 and any other text, including empty, maps to 2. The
                    // number is then cast straight to the enum.
                    int num = cmd.GetText(ENUM_FIELD_TYPES.INOUT_TYPE, 0) == "OUT" ? 1 : 2;
                    this.circularFeatureType = (CircularFeatureTypeEnum)num;
                    // The diameter texts are parsed with the current culture. A non-numeric text
                    // throws, and the catch returns false with the in/out kind already changed.
                    this.theoDiameter = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_DIAM, 0));
                    this.measDiameter = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_DIAM, 0));
                    // The hits result is ignored, so it does not affect the returned value.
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
                    // The enum's numeric value is used directly as the toggle index, and the
                    // diameters are written as current-culture text.
                    cmd.SetToggleString((int)this.circularFeatureType, ENUM_FIELD_TYPES.INOUT_TYPE, 0);
                    cmd.PutText(this.theoDiameter.ToString(), ENUM_FIELD_TYPES.THEO_DIAM, 0);
                    cmd.PutText(this.measDiameter.ToString(), ENUM_FIELD_TYPES.MEAS_DIAM, 0);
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
        /// Returns the new command whether or not filling it succeeded. The end-of-feature command
        /// follows only a successful write.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command command = partProgram.Commands.Add(OBTYPE.MEASURED_SPHERE, true);
            if (command != null && this.toPcdmisCommand(ref command))
                partProgram.Commands.Add(OBTYPE.END_MEASURED_FEATURE, true);
            return command;
        }

        /// <summary>
        /// Returns 0 when the base comparison, in/out kind, both diameters and the hits all match,
        /// and -1 otherwise, including for non-sphere objects. Diameters must match exactly.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is MeasuredSphere))
                return -1;
            MeasuredSphere measuredSphere = obj as MeasuredSphere;
            return base.CompareTo((object)(obj as MeasuredFeature)) == 0 && this.CircularFeatureType == measuredSphere.CircularFeatureType && (this.TheoDiameter == measuredSphere.TheoDiameter && this.MeasDiameter == measuredSphere.MeasDiameter) && this.Hits.CompareTo(measuredSphere.Hits) == 0 ? 0 : -1;
        }

        /// <summary>
        /// Uses the copy constructor, which clones the hits.
        /// </summary>
        public override object Clone() => (object)new MeasuredSphere(this);
    }
}
