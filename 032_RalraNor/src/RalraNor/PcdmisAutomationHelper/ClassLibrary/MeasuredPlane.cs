/*
 * Maps a measured-plane command to and from an object that adds only a display type and the hits
 * to the shared measured-feature data. Reading and writing each run the base class first and the
 * hits last, and any exception is reported as false. CreateCommand appends a plane command and an
 * end marker to a part program. The copy constructor and Clone give deep copies, and CompareTo
 * tests equality.
 */
using System;
using System.Collections.Generic;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class MeasuredPlane : MeasuredFeature
    {
        /// <summary>
        /// TRIANGLE is both the starting value and the fallback for unrecognised display text.
        /// </summary>
        private PlaneDisplayTypeEnum displayType = PlaneDisplayTypeEnum.TRIANGLE;
        private BasicHits hits;

        #region Properties
        public PlaneDisplayTypeEnum DisplayType
        {
            get { return displayType; }
            set { displayType = value; }
        }
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>{ OBTYPE.MEASURED_PLANE };

        public BasicHits Hits { get => hits; set => hits = value; }
        #endregion

        public MeasuredPlane() : base()
        {
            hits = new BasicHits();
            displayType = PlaneDisplayTypeEnum.TRIANGLE;
        }

        /// <summary>
        /// Only hits is set before the read. If the read fails, displayType stays TRIANGLE from its
        /// initializer.
        /// </summary>
        public MeasuredPlane(Command cmd) : base()
        {
            hits = new BasicHits();
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Clones the hits so the copy and the source do not share them.
        /// </summary>
        public MeasuredPlane(MeasuredPlane input) : base(input)
        {
            displayType = input.DisplayType;
            this.Hits = input.Hits.Clone() as BasicHits;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.MEASURED_PLANE)
                return false;
            else
            {
                try
                {
                    if (base.fromPcdmisCommand(cmd) == true)
                    {
                        // Matching is exact and case-sensitive, so outline or an empty string
                        // falls through to TRIANGLE.
                        String str = cmd.GetText(ENUM_FIELD_TYPES.DISPLAY_TYPE, 0);
                        if (str.Equals("NONE"))
                            displayType = PlaneDisplayTypeEnum.NONE;
                        else if (str.Equals("TRIANGLE"))
                            displayType = PlaneDisplayTypeEnum.TRIANGLE;
                        else if (str.Equals("OUTLINE"))
                            displayType = PlaneDisplayTypeEnum.OUTLINE;
                        else
                            displayType = PlaneDisplayTypeEnum.TRIANGLE;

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
                if (base.toPcdmisCommand(ref cmd) == true)
                {
                    // The enum's numeric value selects the toggle entry, so the enum member order
                    // has to match the command's toggle choices.
                    cmd.SetToggleString((int)displayType, ENUM_FIELD_TYPES.DISPLAY_TYPE, 0);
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
        /// Adds the command, fills it, and appends the end marker only when the fill succeeded. The
        /// command is returned either way.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdMP = partProgram.Commands.Add(OBTYPE.MEASURED_PLANE, true);
            if (cmdMP != null)
            {
                if (this.toPcdmisCommand(ref cmdMP))
                    partProgram.Commands.Add(OBTYPE.END_MEASURED_FEATURE, true);
            }

            return cmdMP;
        }

        /// <summary>
        /// Returns only 0 or -1. Equality requires the same type, equal base data, the same display
        /// type and equal hits.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is MeasuredPlane))
                return -1;

            MeasuredPlane mp = obj as MeasuredPlane;

            if ((base.CompareTo(obj as MeasuredFeature) != 0) ||
                this.displayType != mp.DisplayType ||
                this.Hits.CompareTo(mp.Hits) != 0)
                return -1;

            return 0;
        }

        public override object Clone()
        {
            return new MeasuredPlane(this);
        }
    }
}
