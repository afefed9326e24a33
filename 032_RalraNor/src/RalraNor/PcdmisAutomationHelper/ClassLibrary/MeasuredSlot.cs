/*
 * Represents a measured round or square slot and copies it to and from a PCDLRN `Command`.
 * `fromPcdmisCommand` lets the base class read the shared feature data first. It then reads the
 * in/out kind, work plane, theoretical and measured width and length, slot type and hits.
 * `toPcdmisCommand` writes the same values back, but only after the base write succeeds.
 * `CreateCommand` adds a round or square slot command to a part program, fills it through
 * `toPcdmisCommand` and then adds an end-of-feature command; `CompareTo` and `Clone` extend the
 * base class's equality test and copy with the slot's own fields and hits.
 */
using Newtonsoft.Json;
using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class MeasuredSlot : MeasuredFeature
    {
        /// <summary>
        /// Picks which command `CreateCommand` adds. A read sets it to `ROUND` unless the command
        /// is a measured square slot.
        /// </summary>
        private SlotTypeEnum type;

        /// <summary>
        /// Also the fallback for a work-plane text that matches none of the names
        /// `fromPcdmisCommand` checks.
        /// </summary>
        private WorkPlaneTypeEnum workPlane = WorkPlaneTypeEnum.ZPLUS;

        private CircularFeatureTypeEnum circularFeatureType = CircularFeatureTypeEnum.OUT;

        private double theoWidth;

        private double theoLength;

        private double measWidth;

        private double measLength;

        /// <summary>
        /// Filled and written as the last step of each read and write, so every constructor sets it
        /// before use.
        /// </summary>
        private BasicHits hits;

        public SlotTypeEnum Type
        {
            get
            {
                return this.type;
            }
            set
            {
                this.type = value;
            }
        }

        public WorkPlaneTypeEnum WorkPlane
        {
            get
            {
                return this.workPlane;
            }
            set
            {
                this.workPlane = value;
            }
        }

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

        public double TheoWidth
        {
            get
            {
                return this.theoWidth;
            }
            set
            {
                this.theoWidth = value;
            }
        }

        public double MeasWidth
        {
            get
            {
                return this.measWidth;
            }
            set
            {
                this.measWidth = value;
            }
        }

        public double TheoLength
        {
            get
            {
                return this.theoLength;
            }
            set
            {
                this.theoLength = value;
            }
        }

        public double MeasLength
        {
            get
            {
                return this.measLength;
            }
            set
            {
                this.measLength = value;
            }
        }

        /// <summary>
        /// Kept out of JSON. A new list is built on each access, so changing the returned list does
        /// not affect later calls.
        /// </summary>
        [JsonIgnore]
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>()
        {
            OBTYPE.MEASURED_ROUND_SLOT,
            OBTYPE.MEASURED_SQUARE_SLOT
        };

        public BasicHits Hits
        {
            get => this.hits;
            set => this.hits = value;
        }

        public MeasuredSlot()
        {
            this.workPlane = WorkPlaneTypeEnum.ZPLUS;
            this.circularFeatureType = CircularFeatureTypeEnum.OUT;
            this.theoWidth = 0.0;
            this.theoLength = 0.0;
            this.measWidth = 0.0;
            this.measLength = 0.0;
            this.hits = new BasicHits();
        }

        /// <summary>
        /// `Hits` must exist before the read because the read ends by filling it. The read's
        /// boolean result is dropped here, so on failure the object keeps its field defaults plus
        /// any values assigned before the failure.
        /// </summary>
        public MeasuredSlot(Command cmd)
        {
            this.hits = new BasicHits();
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Hits are cloned so the copy and the source do not share hit data; every other slot field
        /// is a value type and is copied directly.
        /// </summary>
        public MeasuredSlot(MeasuredSlot input)
          : base((MeasuredFeature)input)
        {
            this.Type = input.Type;
            this.WorkPlane = input.WorkPlane;
            this.CircularFeatureType = input.CircularFeatureType;
            this.TheoWidth = input.TheoWidth;
            this.TheoLength = input.TheoLength;
            this.MeasWidth = input.MeasWidth;
            this.MeasLength = input.MeasLength;
            this.Hits = input.Hits.Clone() as BasicHits;
        }

        /// <summary>
        /// Returns true only when the base read, every text-to-number conversion and the hits call
        /// all run without the base returning false or any exception being thrown. The values are
        /// read in a fixed order, and a failure partway leaves the earlier assignments in place.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (this.type != SlotTypeEnum.ROUND && this.type != SlotTypeEnum.SQUARE)
                return false;
            try
            {
                // If the base read returns false, no slot fields are touched and the method
                // returns false.
                if (base.fromPcdmisCommand(cmd))
                {
                    // Any text other than exactly "OUT" is read as IN, so an empty or unexpected
                    // text becomes IN.
                    this.circularFeatureType = cmd.GetText(ENUM_FIELD_TYPES.INOUT_TYPE, 0) == "OUT" ? CircularFeatureTypeEnum.OUT : CircularFeatureTypeEnum.IN;
                    // The plane starts as `ZPLUS`, so "ZPLUS" and any text matching none of the
                    // five names end as `ZPLUS`. The comparisons ignore case, so "yminus" gives
                    // `YMINUS`.
                    string text = cmd.GetText(ENUM_FIELD_TYPES.WORK_PLANE, 0);
                    this.workPlane = WorkPlaneTypeEnum.ZPLUS;
                    if (string.Compare(text, "XPLUS", true) == 0)
                        this.workPlane = WorkPlaneTypeEnum.XPLUS;
                    else if (string.Compare(text, "XMINUS", true) == 0)
                        this.workPlane = WorkPlaneTypeEnum.XMINUS;
                    else if (string.Compare(text, "YPLUS", true) == 0)
                        this.workPlane = WorkPlaneTypeEnum.YPLUS;
                    else if (string.Compare(text, "YMINUS", true) == 0)
                        this.workPlane = WorkPlaneTypeEnum.YMINUS;
                    else if (string.Compare(text, "ZMINUS", true) == 0)
                        this.workPlane = WorkPlaneTypeEnum.ZMINUS;
                    this.theoWidth = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_WIDTH, 0));
                    this.measWidth = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_WIDTH, 0));
                    this.theoLength = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_LENGTH, 0));
                    this.measLength = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_LENGTH, 0));
                    // The slot kind comes from the command's object type, not from a text field:
                    // only `MEASURED_SQUARE_SLOT` gives `SQUARE`.
                    this.type = SlotTypeEnum.ROUND;
                    if (cmd.Type == OBTYPE.MEASURED_SQUARE_SLOT)
                        this.type = SlotTypeEnum.SQUARE;
                    // The result of the hits read is not checked, so the method can still return
                    // true if this call returns false.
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

        /// <summary>
        /// Writes only after the base write succeeds. An exception from any `Command` call makes
        /// the method return false, though values written before it stay in the command.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                if (base.toPcdmisCommand(ref cmd))
                {
                    // The enum's numeric value is passed straight through as the toggle index for
                    // the field.
                    cmd.SetToggleString((int)this.workPlane, ENUM_FIELD_TYPES.WORK_PLANE, 0);
                    cmd.SetToggleString((int)this.circularFeatureType, ENUM_FIELD_TYPES.INOUT_TYPE, 0);
                    // `ToString` uses the current culture, the same culture the read path uses to
                    // parse these numbers back.
                    cmd.PutText(this.theoWidth.ToString(), ENUM_FIELD_TYPES.THEO_WIDTH, 0);
                    cmd.PutText(this.measWidth.ToString(), ENUM_FIELD_TYPES.MEAS_WIDTH, 0);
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
        /// Adds the command type that matches `Type`, with `MEASURED_ROUND_SLOT` for `ROUND` and
        /// `MEASURED_SQUARE_SLOT` otherwise. It returns that command even when filling it fails,
        /// and it returns null if `Add` gave null.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command command = this.type == SlotTypeEnum.ROUND ? partProgram.Commands.Add(OBTYPE.MEASURED_ROUND_SLOT, true) : partProgram.Commands.Add(OBTYPE.MEASURED_SQUARE_SLOT, true);
            // The end-of-feature command is added only when the feature was created and fully
            // written, so a failed write leaves the feature without its closing command.
            if (command != null && this.toPcdmisCommand(ref command))
                partProgram.Commands.Add(OBTYPE.END_MEASURED_FEATURE, true);
            return command;
        }

        /// <summary>
        /// Acts as an equality test, not an ordering. It gives 0 when the base comparison, every
        /// slot field and the hits all match, and -1 otherwise, including for objects that are not
        /// slots; it never gives 1. Doubles are compared exactly, so 1.0 and 1.0000001 differ.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is MeasuredSlot))
                return -1;
            MeasuredSlot measuredSlot = obj as MeasuredSlot;
            return base.CompareTo((object)(obj as MeasuredFeature)) == 0 && this.Type == measuredSlot.Type && (this.WorkPlane == measuredSlot.WorkPlane && this.CircularFeatureType == measuredSlot.CircularFeatureType) && (this.TheoWidth == measuredSlot.TheoWidth && this.TheoLength == measuredSlot.TheoLength && (this.MeasWidth == measuredSlot.MeasWidth && this.MeasLength == measuredSlot.MeasLength)) && this.Hits.CompareTo(measuredSlot.Hits) == 0 ? 0 : -1;
        }

        /// <summary>
        /// Uses the copy constructor, so the clone gets its own copy of the hits.
        /// </summary>
        public override object Clone() => (object)new MeasuredSlot(this);
    }
}
