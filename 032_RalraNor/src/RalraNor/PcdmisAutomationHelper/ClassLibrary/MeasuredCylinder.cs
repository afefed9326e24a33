/*
 * Maps a measured-cylinder command from the PCDLRN object model to and from an object holding the
 * best-fit math type, the inside/outside type, the theoretical and measured diameter and length,
 * and the hits. fromPcdmisCommand lets the base classes read the shared feature data first, then
 * reads the cylinder fields and finally the hits. toPcdmisCommand writes back in the same layered
 * order. CreateCommand appends a new cylinder command to a part program, fills it and closes it
 * with an end marker. The copy constructor and Clone give deep copies of the hits, and CompareTo
 * acts as an equality test.
 */
using System;
using System.Collections.Generic;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class MeasuredCylinder : MeasuredFeature
    {
        private BesifitMathTypeEnum bestfitMathType = BesifitMathTypeEnum.LEAST_SQR;
        CircularFeatureTypeEnum circularFeatureType = CircularFeatureTypeEnum.OUT;
        private double theoDiameter;
        private double theoLength;
        private double measDiameter;
        private double measLength;
        /// <summary>
        /// Each instance owns its own hits: the copy constructor clones them rather than sharing
        /// the reference.
        /// </summary>
        private BasicHits hits;

        #region Properties
        public BesifitMathTypeEnum BestfitMathType
        {
            get { return this.bestfitMathType; }
            set { bestfitMathType = value; }
        }

        public CircularFeatureTypeEnum CircularFeatureType
        {
            get { return circularFeatureType; }
            set { circularFeatureType = value; }
        }

        public double TheoDiameter
        {
            get { return theoDiameter; }
            set { theoDiameter = value; }
        }
        public double TheoLength
        {
            get { return theoLength; }
            set { theoLength = value; }
        }

        public double MeasDiameter
        {
            get { return measDiameter; }
            set { measDiameter = value; }
        }

        public double MeasLength
        {
            get { return measLength; }
            set { measLength = value; }
        }

        /// <summary>
        /// A new list is built on every read, so a caller can change the returned list without
        /// affecting later reads.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> { OBTYPE.MEASURED_CYLINDER };

        public BasicHits Hits { get => hits; set => hits = value; }
        #endregion

        public MeasuredCylinder() : base()
        {
            bestfitMathType = BesifitMathTypeEnum.LEAST_SQR;
            theoDiameter = 0.0;
            theoLength = 0.0;
            measDiameter = 0.0;
            measLength = 0.0;
            hits = new BasicHits();
        }

        /// <summary>
        /// Only hits is set here because fromPcdmisCommand fills it in place. Every other field
        /// keeps its initializer value (LEAST_SQR, OUT, zeros) if the read returns false, since the
        /// constructor discards that result.
        /// </summary>
        public MeasuredCylinder(Command cmd) : base()
        {
            hits = new BasicHits();
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copies each value field and clones the hits, so changing the copy's hits leaves the
        /// source untouched.
        /// </summary>
        public MeasuredCylinder(MeasuredCylinder input) : base(input)
        {
            this.bestfitMathType = input.BestfitMathType;
            this.CircularFeatureType = input.CircularFeatureType;
            this.TheoDiameter = input.TheoDiameter;
            this.MeasDiameter = input.MeasDiameter;
            this.theoLength = input.TheoLength;
            this.measLength = input.MeasLength;
            this.Hits = input.Hits.Clone() as BasicHits;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // Only MEASURED_CYLINDER passes. Any other type returns false before the base class
            // reads anything.
            if (cmd.Type != OBTYPE.MEASURED_CYLINDER)
                return false;
            else
            {
                try
                {
                    // If the base read returns false, nothing here is read and the method
                    // returns false.
                    if (base.fromPcdmisCommand(cmd) == true)
                    {
                        String str = cmd.GetText(ENUM_FIELD_TYPES.INOUT_TYPE, 0);
                        // Only the exact text OUT maps to OUT. Any other text, including lowercase
                        // out or an empty string, gives IN.
                        circularFeatureType = str == "OUT" ? CircularFeatureTypeEnum.OUT : CircularFeatureTypeEnum.IN;
                        // Upper-casing makes the match case-insensitive, so min_sep becomes
                        // MIN_SEP. Unrecognised names fall back to LEAST_SQR.
                        switch (cmd.GetText(ENUM_FIELD_TYPES.BF_MATH_TYPE, 0).ToUpper())
                        {
                            case "LEAST_SQR":
                                bestfitMathType = BesifitMathTypeEnum.LEAST_SQR;
                            break;
                            case "MIN_SEP":
                                bestfitMathType = BesifitMathTypeEnum.MIN_SEP;
                            break;
                            case "MAX_INSC":
                                bestfitMathType = BesifitMathTypeEnum.MAX_INSC;
                            break;
                            case "MIN_CIRCSC":
                                bestfitMathType = BesifitMathTypeEnum.MIN_CIRCSC;
                            break;
                            case "FIXED_RAD":
                                bestfitMathType = BesifitMathTypeEnum.FIXED_RAD;
                            break;
                            default:
                                bestfitMathType = BesifitMathTypeEnum.LEAST_SQR;
                            break;
                        }

                        theoDiameter = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_DIAM, 0));
                        measDiameter = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_DIAM, 0));
                        theoLength = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_LENGTH, 0));
                        measLength = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_LENGTH, 0));
                        // Hits are read last, from the same command, once the scalar fields are
                        // set.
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
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                // The base write runs first. If it reports failure, none of the cylinder fields
                // are written.
                if (base.toPcdmisCommand(ref cmd) == true)
                {
                    // The enum's numeric value selects the toggle entry, so the order of the enum
                    // members has to line up with the command's toggle choices.
                    cmd.SetToggleString((int)bestfitMathType, ENUM_FIELD_TYPES.BF_MATH_TYPE, 0);
                    cmd.SetToggleString((int)circularFeatureType, ENUM_FIELD_TYPES.INOUT_TYPE, 0);
                    cmd.PutText(this.theoDiameter.ToString(), ENUM_FIELD_TYPES.THEO_DIAM, 0);
                    cmd.PutText(this.measDiameter.ToString(), ENUM_FIELD_TYPES.MEAS_DIAM, 0);
                    cmd.PutText(this.theoLength.ToString(), ENUM_FIELD_TYPES.THEO_LENGTH, 0);
                    cmd.PutText(this.measLength.ToString(), ENUM_FIELD_TYPES.MEAS_LENGTH, 0);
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
        /// Adds the command first, fills it, and appends END_MEASURED_FEATURE only when the fill
        /// succeeded. The command is returned either way, so a failed fill still hands back the
        /// added command, and a null result from Add is passed straight through.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdMC = partProgram.Commands.Add(OBTYPE.MEASURED_CYLINDER, true);
            if (cmdMC != null)
            {
                if (this.toPcdmisCommand(ref cmdMC))
                    partProgram.Commands.Add(OBTYPE.END_MEASURED_FEATURE, true);
            }

            return cmdMC;
        }

        /// <summary>
        /// Returns only 0 or -1, so this tests equality rather than ordering. 0 requires the same
        /// type, equal base data, identical field values under exact double comparison, and equal
        /// hits.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is MeasuredCylinder))
                return -1;

            MeasuredCylinder mc = obj as MeasuredCylinder;

            if ((base.CompareTo(obj as MeasuredFeature) != 0) ||
                this.bestfitMathType != mc.BestfitMathType ||
                this.CircularFeatureType != mc.CircularFeatureType ||
                this.theoDiameter != mc.TheoDiameter ||
                this.theoLength != mc.TheoLength ||
                this.measDiameter != mc.MeasDiameter ||
                this.measLength != mc.MeasLength ||
                this.Hits.CompareTo(mc.Hits) != 0)
            {
                return -1;
            }

            return 0;
        }

        public override object Clone()
        {
            // Delegates to the copy constructor, giving a deep copy that includes cloned hits.
            return new MeasuredCylinder(this);
        }
    }
}
