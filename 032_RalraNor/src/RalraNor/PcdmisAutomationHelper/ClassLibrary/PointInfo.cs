/*
 * Holds the settings of one PC-DMIS POINT_INFO command and copies them to and from a Command.
 * fromPcdmisCommand reads the reference ID, display toggles, four heading slots, four hit filters
 * with their numbers, and a variable-length list of per-item flags. toPcdmisCommand writes the
 * same fields back in a fixed order, and CreateCommand adds a new POINT_INFO command and fills it
 * that way. Each filter number is read or written only while its filter flag is on, so an off
 * filter leaves the stored number untouched. The copy constructor duplicates the heading array and
 * the flag list element by element, and CompareTo yields only 0 or -1.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// PointInfo
    /// </summary>
    public class PointInfo : Element
    {
        private string refId = string.Empty;
        private bool hitInterval = false;
        private int intervalNumber = 1;
        private bool worst = false;
        private int worstNumber = 1;
        private bool deviationAbove = false;
        /// <summary>
        /// This is the default deviation threshold, kept until a command read with the deviation
        /// filter on supplies another value.
        /// </summary>
        private double deviationNumber = .01;
        private bool outOfTolerance = false;
        private bool displayId = false;
        private bool displayType = false;
        private bool showHeadings = false;
        private bool showGraph = false;
        /// <summary>
        /// The array is sized 4 here. The copy, read, write and compare loops index slots 0 to 3,
        /// so an array shorter than 4 assigned through Headings makes them throw.
        /// </summary>
        private PointInfoHeadingEnum[] headings = new PointInfoHeadingEnum[4];
        /// <summary>
        /// Holds one flag per SHOW_POINT_INFO entry on the command, in command order. Its length
        /// comes from the command and is not fixed.
        /// </summary>
        private List<bool> hitPointInfo = new List<bool>();

        /// <summary>
        /// set dafault value to varaible
        /// </summary>
        private void initialize()
        {
            // Sets all four heading slots to NONE. Each of the three constructors calls this
            // before any data is copied or read.
            for (int ii = 0; ii < 4; ii++)
            {
                headings[ii] = PointInfoHeadingEnum.NONE;
            }
        }
        public string RefId
        {
            get { return refId; }
            set { refId = value; }
        }
        /// <summary>
        /// intervale option
        /// </summary>
        public bool HitInterval
        {
            get { return hitInterval; }
            set { hitInterval = value; }
        }
        /// <summary>
        /// worst flag
        /// </summary>
        public bool Worst
        {
            get { return worst; }
            set { worst = value; }
        }
        /// <summary>
        /// deviation above option
        /// </summary>
        public bool DeviationAbove
        {
            get { return deviationAbove; }
            set { deviationAbove = value; }
        }
        /// <summary>
        /// out of tolerance option
        /// </summary>
        public bool OutOfTolerance
        {
            get { return outOfTolerance; }
            set { outOfTolerance = value; }
        }
        /// <summary>
        /// display id flag
        /// </summary>
        public bool DisplayId
        {
            get { return displayId; }
            set { displayId = value; }
        }
        /// <summary>
        /// display type flag
        /// </summary>
        public bool DisplayType
        {
            get { return displayType; }
            set { displayType = value; }
        }
        /// <summary>
        /// show heading option
        /// </summary>
        public bool ShowHeadings
        {
            get { return showHeadings; }
            set { showHeadings = value; }
        }
        /// <summary>
        /// show graph
        /// </summary>
        public bool ShowGraph
        {
            get { return showGraph;}
            set { showGraph = value; }
        }
        /// <summary>
        /// Interval Number
        /// </summary>
        public int IntervalNumber
        {
            get { return intervalNumber; }
            set { intervalNumber = value; }
        }
        public int WorstNumber
        {
            get { return worstNumber; }
            set { worstNumber = value; }
        }
        public double DeviationNumber
        {
            get { return deviationNumber; }
            set { deviationNumber = value; }
        }
        /// <summary>
        /// array of headings
        /// </summary>
        public PointInfoHeadingEnum[] Headings
        {
            get { return headings; }
            set { headings = value; }
        }
        /// <summary>
        /// flag array
        /// </summary>
        public List<bool> HitPointInfo
        {
            get { return hitPointInfo; }
            set { hitPointInfo = value; }
        }
        /// <summary>
        /// supported PC-DMIS command types
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>() { OBTYPE.POINT_INFO };
            }
        }
        /// <summary>
        /// constructor
        /// </summary>
        public PointInfo() : base()
        {
            this.initialize();
        }
        /// <summary>
        /// constructor
        /// </summary>
        public PointInfo(Command cmd) : base()
        {
            this.initialize();
            // The bool result is dropped, so a failed read leaves the defaults plus any fields
            // read before the failure.
            this.fromPcdmisCommand(cmd);
        }
        /// <summary>
        /// copy constructor
        /// </summary>
        public PointInfo(PointInfo input)
        {
            // set default value
            this.initialize();

            // update data
            refId = input.refId;
            hitInterval = input.hitInterval; 
            worst = input.worst;
            deviationAbove = input.deviationAbove;
            outOfTolerance = input.outOfTolerance;
            displayId = input.displayId;
            displayType = input.displayType;
            showHeadings = input.showHeadings;
            showGraph = input.showGraph;
            // Values are copied into this object's own array, so the two objects do not share
            // heading storage.
            for (int ii = 0; ii < 4; ii++)
            {
                headings[ii] = input.headings[ii];
            }
            // hitPointInfo starts empty from its field initializer, so adding each entry builds a
            // separate list of the same length.
            for (int ii = 0; ii < input.hitPointInfo.Count; ii++)
            {
                hitPointInfo.Add(input.hitPointInfo[ii]);
            }
            intervalNumber = input.intervalNumber;
            worstNumber = input.worstNumber;
            deviationNumber = input.deviationNumber;
        }
        /// <summary>
        /// clone method
        /// </summary>
        public override Object Clone()
        {
            return new PointInfo(this);
        }
        /// <summary>
        /// Create a new PC-DMIS POINT_INFO command
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            // If Add returns null, that null is returned and nothing is written. A false result
            // from toPcdmisCommand is ignored and the command is still returned.
            Command cmd = partProgram.Commands.Add(OBTYPE.POINT_INFO, true);
            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);
            }
            return cmd;
        }
        /// <summary>
        /// update from a PC-DMIS POINT_INFO command
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.POINT_INFO) return false;

            // Each on/off flag below is true only for one specific toggle value, and that value
            // differs per field: 2 for headings, graph, display ID and interval; 3 for display
            // type and worst; 4 for deviation above; 5 for out of tolerance. toPcdmisCommand
            // writes those same values when a flag is set.
            try
            {
                // Reference Ids
                refId = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 0);
                
                // Show Headings
                showHeadings = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.SHOW_HEADINGS, 0) == 2;
                
                // Show Graph
                showGraph = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.GRAPH_OPTION, 0) == 2;
                
                // Display Id
                displayId = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.DISPLAY_ID, 0) == 2;
                
                // Display Type
                displayType = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.DISPLAY_TYPE, 0) == 3;

                int toggle_idx;
                string toggle_str;
                
                // Point Info Heading
                for (int ii = 0; ii < 4; ii++)
                {
                    // Slots 0 to 3 are read from toggle indices 1 to 4, and each raw toggle number
                    // is cast to PointInfoHeadingEnum without a range check.
                    this.headings[ii] = (PointInfoHeadingEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.POINT_INFO_HEADING, ii + 1);
                }
                
                // Interval
                toggle_idx = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.POINTINFO_FILTER_INTERVAL, 0);
                hitInterval = (toggle_idx == 2);
                
                // Worst
                worst = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.POINTINFO_FILTER_WORST, 0) == 3;
                
                // Deviation Above
                deviationAbove = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.POINTINFO_FILTER_DEVIATION, 0) == 4;
                
                // OOT
                outOfTolerance = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.POINTINFO_FILTER_OUTTOL, 0) == 5;
                // Filter numbers are parsed only when their filter is on, so with a filter off the
                // previous number stays. int.Parse and double.Parse throw on bad text, and the
                // catch then returns false.
                if (hitInterval)
                {
                    intervalNumber = int.Parse(cmd.GetText(ENUM_FIELD_TYPES.POINTINFO_FILTER_INTERVAL_NUMBER, 0));
                }
                if (worst)
                {
                    worstNumber = int.Parse(cmd.GetText(ENUM_FIELD_TYPES.POINTINFO_FILTER_WORST_NUMBER, 0));
                }
                if (deviationAbove)
                {
                    // double.Parse uses the current culture, the same culture
                    // deviationNumber.ToString() writes with in toPcdmisCommand.
                    deviationNumber = double.Parse(cmd.GetText(ENUM_FIELD_TYPES.POINTINFO_FILTER_DEVIATION_NUMBER,0));
                }
                // The flag list is rebuilt from scratch on each successful pass through this
                // point.
                this.hitPointInfo.Clear();

                int info_number = 0;
                // Entries are probed at 1-based indices until GetToggleString returns an empty
                // string, and each stored flag is true only for toggle value 1. For example, three
                // entries with values 1, 2 and 1 give [true, false, true], and an empty string at
                // index 4 ends the loop.
                toggle_str = cmd.GetToggleString(ENUM_FIELD_TYPES.SHOW_POINT_INFO, info_number + 1);
                while (toggle_str != String.Empty)
                {
                    int selected = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.SHOW_POINT_INFO, info_number + 1);
                    this.hitPointInfo.Add(selected == 1);
                    info_number++;
                    toggle_str = cmd.GetToggleString(ENUM_FIELD_TYPES.SHOW_POINT_INFO, info_number + 1);
                }
            }
            catch (Exception)
            {
                // Fields assigned before the exception keep their new values, so a false result
                // can leave the object partly updated.
                return false;
            }
            return true;
        }
        /// <summary>
        /// update the target PC-DMIS POINT_INFO command
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                // Reference Ids
                cmd.PutText(this.refId, ENUM_FIELD_TYPES.REF_ID, 0);
            
                // Show Headings
                int toggle_idx = showHeadings ? 2 : 0;
                // When off, the four display toggles are written as 0, while the filter toggles
                // below are written as 1.
                cmd.SetToggleString(toggle_idx, ENUM_FIELD_TYPES.SHOW_HEADINGS, 0);
            
                // Show Graph
                toggle_idx = showGraph ? 2 : 0;
                cmd.SetToggleString(toggle_idx, ENUM_FIELD_TYPES.GRAPH_OPTION, 0);
            
                // Display Id
                toggle_idx = displayId ? 2 : 0;
                cmd.SetToggleString(toggle_idx, ENUM_FIELD_TYPES.DISPLAY_ID, 0);
            
                // Display Type
                toggle_idx = displayType ? 3 : 0;
                cmd.SetToggleString(toggle_idx, ENUM_FIELD_TYPES.DISPLAY_TYPE, 0);

                // Point Info Headings
                for (int ii = 0; ii < 4; ii++)
                {
                    // Every heading slot at indices 1 to 4 is first set to toggle 6. The second
                    // loop then writes each stored heading over it, so each slot is written twice
                    // in that order.
                    cmd.SetToggleString(6, ENUM_FIELD_TYPES.POINT_INFO_HEADING, ii + 1);
                }
                for (int ii = 0; ii < 4; ii++)
                {
                    cmd.SetToggleString((int)this.headings[ii], ENUM_FIELD_TYPES.POINT_INFO_HEADING, ii + 1);
                }
                
                // Interval
                toggle_idx = hitInterval ? 2 : 1;
                cmd.SetToggleString(toggle_idx, ENUM_FIELD_TYPES.POINTINFO_FILTER_INTERVAL, 0);
                // The interval number is written only when the interval filter is on, matching the
                // read side.
                if (hitInterval)
                {
                    cmd.PutText(intervalNumber.ToString(), ENUM_FIELD_TYPES.POINTINFO_FILTER_INTERVAL_NUMBER, 0);
                }
                
                // Worst
                toggle_idx = worst ? 3 : 1;
                cmd.SetToggleString(toggle_idx, ENUM_FIELD_TYPES.POINTINFO_FILTER_WORST, 0);
                
                // Deviation Above
                toggle_idx = deviationAbove ? 4 : 1;
                cmd.SetToggleString(toggle_idx, ENUM_FIELD_TYPES.POINTINFO_FILTER_DEVIATION, 0);
                
                // OOT
                toggle_idx = outOfTolerance ? 5 : 1;
                cmd.SetToggleString(toggle_idx, ENUM_FIELD_TYPES.POINTINFO_FILTER_OUTTOL, 0);
                // The worst and deviation numbers are written only after all four filter toggles
                // have been set, and each only when its own filter is on.
                if (worst)
                {
                    cmd.PutText(worstNumber.ToString(), ENUM_FIELD_TYPES.POINTINFO_FILTER_WORST_NUMBER, 0);
                }
                if (deviationAbove)
                {
                    // deviationNumber.ToString() uses the current culture, the same culture
                    // double.Parse reads with.
                    cmd.PutText(deviationNumber.ToString(), ENUM_FIELD_TYPES.POINTINFO_FILTER_DEVIATION_NUMBER, 0);
                }

                // Writes 1 for true and 2 for false at indices 1 to Count, mirroring the read side
                // where only 1 becomes true. No index beyond the list's length is written here.
                for (int ii = 0; ii < hitPointInfo.Count; ii++)
                {
                    int selected = hitPointInfo[ii] ? 1 : 2;
                    cmd.SetToggleString(selected, ENUM_FIELD_TYPES.SHOW_POINT_INFO, ii + 1);
                }
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
        /// <summary>
        /// IComparable compare function implementation. Will throw NotSupportedException if object type is not PointInfo
        /// </summary>
        /// <returns>0 if equal, -1 if different</returns>
        public override int CompareTo(object obj)
        {
            if (!(obj is PointInfo)) 
                throw new NotSupportedException();

            PointInfo target = obj as PointInfo;

            // refId uses the string != operator, which compares by value and accepts null. Each
            // filter number is compared only when this object's flag is on, and the flags
            // themselves must already match by then. intervalNumber is also compared on its own on
            // the last line, so it counts even with the interval filter off.
            if ((this.refId != target.refId) ||
                (this.hitInterval != target.hitInterval) ||
                (this.hitInterval && (this.intervalNumber != target.intervalNumber)) ||
                (this.worst != target.worst) ||
                (this.worst && (this.worstNumber != target.worstNumber)) ||
                (this.deviationAbove != target.deviationAbove) ||
                (this.deviationAbove && (this.deviationNumber != target.deviationNumber)) ||
                (this.outOfTolerance != target.outOfTolerance) ||
                (this.displayId != target.displayId) ||
                (this.displayType != target.displayType) ||
                (this.showHeadings != target.showHeadings) ||
                (this.showGraph != target.showGraph) ||
                (this.intervalNumber != target.intervalNumber))
            {
                return -1;
            }
            // The loop walks this object's list. A target list shorter than it makes the objects
            // differ, while target entries past this object's count are not visited.
            for (int ii = 0; ii < this.hitPointInfo.Count; ii++)
            {
                if (ii >= target.hitPointInfo.Count || this.hitPointInfo[ii] != target.hitPointInfo[ii])
                {
                    return -1;
                }
            }
            // Headings are compared slot by slot, so the same headings in a different order count
            // as different.
            for (int ii = 0; ii < 4; ii++)
            {
                if (this.headings[ii] != target.headings[ii])
                {
                    return -1;
                }
            }
            return 0;
        }
    }
}
