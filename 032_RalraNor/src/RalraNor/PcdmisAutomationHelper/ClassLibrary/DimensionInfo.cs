/*
 * Represents a PCDLRN DIMENSION_INFORMATION command as a reference ID, a headings flag, a graph
 * option, the ID display settings held in a DisplayIDs object, and two ordered lists of order and
 * location toggles. fromPcdmisCommand and toPcdmisCommand move these fields between the object and
 * a command, and hand the SHOW_IDS fields to DisplayIDs on the same command. CreateCommand adds a
 * new DIMENSION_INFORMATION command and writes the object into it. CompareTo returns 0 only when
 * every scalar, the DisplayIDs settings and both lists, in order, match.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class DimensionInfo : Element
    {
        private string refID = string.Empty;
        public string RefID
        {
            get { return refID; }
            set { refID = value; }
        }

        private bool heading = false;
        public bool Heading
        {
            get { return heading; }
            set { heading = value; }
        }

        private graphOption graph = graphOption.NoGraph;
        public graphOption Graph
        {
            get { return graph; }
            set { graph = value; }
        }

        /// <summary>
        /// The setter stores the given instance by reference; the copy constructor clones it
        /// instead.
        /// </summary>
        private DisplayIDs showId = new DisplayIDs();
        public DisplayIDs ShowID
        {
            get { return showId; }
            set { showId = value; }
        }

        /// <summary>
        /// Each enum element is stored as a toggle value; list position i maps to field index i+1
        /// on the command.
        /// </summary>
        private List<dimensionInfoOrder> dimInfoOrder = new List<dimensionInfoOrder>();
        public List<dimensionInfoOrder> DimInfoOrder
        {
            get { return dimInfoOrder; }
            set { dimInfoOrder = value; }
        }

        private List<dimensionInfoLocation> dimInfoLoc = new List<dimensionInfoLocation>();
        public List<dimensionInfoLocation> DimInfoLoc
        {
            get { return dimInfoLoc; }
            set { dimInfoLoc = value; }
        }


        public DimensionInfo()
        {
        }

        public DimensionInfo(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        public DimensionInfo(DimensionInfo input)
        {
            refID = input.RefID;
            heading = input.Heading;
            graph = input.Graph;
            // Cloned so that changing display flags on the copy leaves the source unchanged.
            showId = input.ShowID.Clone() as DisplayIDs;
            // Enum values go into this object's own lists, so the clone's lists can change
            // independently.
            for (int i = 0; i < input.dimInfoOrder.Count; i++)
                dimInfoOrder.Add(input.dimInfoOrder[i]);
            for (int i = 0; i < input.dimInfoLoc.Count; i++)
                dimInfoLoc.Add(input.dimInfoLoc[i]);
        }

        public override object Clone()
        {
            return new DimensionInfo(this);
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.DIMENSION_INFORMATION, true);
            if (cmdPcdmis != null)
            {
                toPcdmisCommand(ref cmdPcdmis);
            }
            return cmdPcdmis;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DIMENSION_INFORMATION)
                return false;
            int ct = 0, i = 0;
            refID = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.REF_ID, 0);
            // Headings are on only when the toggle reads 2; the write maps true to 2 and false to
            // 1.
            heading = (cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SHOW_HEADINGS, 0) == 2 ? 1 : 0) != 0;
            // The toggle is cast straight to graphOption, and toPcdmisCommand writes the same
            // integer back.
            graph = (graphOption)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.GRAPH_OPTION, 0);
            // DisplayIDs reads its own SHOW_IDS slots from the same command; its return value is
            // ignored because the type has already been checked.
            showId.fromPcdmisCommand(cmd);
            dimInfoOrder.Clear();
            ct = cmd.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.DIM_INFO_ORDER);
            for (i = 0; i < ct; i++)
            {
                int iStatus = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DIM_INFO_ORDER, i + 1);
                // Order values are added unfiltered, including any 0.
                dimInfoOrder.Add((dimensionInfoOrder)iStatus);            }
            dimInfoLoc.Clear();
            ct = cmd.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.DIM_INFO_LOC);
            for (i = 0; i < ct; i++)
            {
                int iStatus = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DIM_INFO_LOC, i + 1);
                // Location toggles of 0 are skipped: slots reading 2, 0, 3 give a two-entry list,
                // and writing it back fills only slots 1 and 2.
                if (iStatus != 0)
                    dimInfoLoc.Add((dimensionInfoLocation)iStatus);
            }
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            // A command of another type is left untouched and false is returned.
            if (cmd.Type != PCDLRN.OBTYPE.DIMENSION_INFORMATION)
                return false;
            cmd.PutText(RefID, PCDLRN.ENUM_FIELD_TYPES.REF_ID, 0);
            int toggleValue = (heading ? 2 : 1);
            cmd.SetToggleString(toggleValue, PCDLRN.ENUM_FIELD_TYPES.SHOW_HEADINGS, 0);
            cmd.SetToggleString((int)graph, PCDLRN.ENUM_FIELD_TYPES.GRAPH_OPTION, 0);
            showId.toPcdmisCommand(ref cmd);
            // Only slots 1 to Count are written; this code does not touch slots beyond Count on
            // the command.
            for (int i = 0; i < dimInfoOrder.Count; i++)
                cmd.SetToggleString((int)dimInfoOrder[i], PCDLRN.ENUM_FIELD_TYPES.DIM_INFO_ORDER, i + 1);
            for (int i = 0; i < dimInfoLoc.Count; i++)
                cmd.SetToggleString((int)dimInfoLoc[i], PCDLRN.ENUM_FIELD_TYPES.DIM_INFO_LOC, i + 1);
            return true;
        }

        public override int CompareTo(object obj)
        {
            if (!(obj is DimensionInfo))
                return -1;
            DimensionInfo dimInfoInput = obj as DimensionInfo;
            // refID compares ordinally and case-sensitively, unlike the case-insensitive ID check
            // in Comment.
            if ((refID != dimInfoInput.refID) ||
                (heading != dimInfoInput.heading) ||
                (graph != dimInfoInput.graph))
                return -1;
            if (showId.CompareTo(dimInfoInput.showId) != 0)
                return -1;
            if (dimInfoOrder.Count != dimInfoInput.dimInfoOrder.Count)
                return -1;
            for (int i = 0; i < dimInfoOrder.Count; i++)
            {
                if (dimInfoOrder[i] != dimInfoInput.dimInfoOrder[i])
                    return -1;
            }
            if (dimInfoLoc.Count != dimInfoInput.dimInfoLoc.Count)
                return -1;
            for (int i = 0; i < dimInfoLoc.Count; i++)
            {
                if (dimInfoLoc[i] != dimInfoInput.dimInfoLoc[i])
                    return -1;
            }
            return 0;
        }
    }

}
