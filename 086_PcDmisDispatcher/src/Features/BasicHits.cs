/*
 * Keeps the hits of one measured feature as an ordered list and moves them between that list and
 * the feature's PCDLRN command. FromPcdmisCommand replaces the list with one BasicHit per hit the
 * command reports. ToPcdmisCommand first makes the number of hit commands under the feature match
 * the list, then writes each hit's nominal and measured data and finally the new count. Clone and
 * CreateCommand work item by item and expect every item to be a BasicHit.
 */
using System.Collections.Generic;
using PcDmisDispatcher.Interfaces;


namespace PcDmisDispatcher.Features
{
    public class BasicHits : List<Interfaces.IHitPoint>,Interfaces.IPCDCommandConvertable, Interfaces.IPCDCommandCreatable, System.ICloneable, System.IComparable
    {
        /// <summary>
        /// Numbered field holding the hit count as text.
        /// </summary>
        private const PCDLRN.ENUM_FIELD_TYPES NumHitsField = (PCDLRN.ENUM_FIELD_TYPES)70;

        public object Clone()
        {
            BasicHits bh = new BasicHits();

            for(int i = 0; i< this.Count; i++)
            {
                bh.Add((this[i] as BasicHit).Clone() as BasicHit);
            }
            return bh;
        }

        /// <summary>
        /// Compares position by position on the measured and nominal points only, so two lists that
        /// differ only in learn mode or the use-nominal flag count as equal. A different count or
        /// another type gives -1.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (obj is BasicHits)
            {
                BasicHits cp = obj as BasicHits;
                if (this.Count != cp.Count)
                    return -1;
                for (int i = 0; i < this.Count; i++)
                {
                    if ((this[i].MeasHit as VectorPoint).CompareTo(cp[i].MeasHit) != 0 || 
                        (this[i].TheoHit as VectorPoint).CompareTo(cp[i].TheoHit) != 0)
                    {
                        return -1;
                    }
                }
                return 0;
            }
            else
            {
                return -1;
            }
        }

        public bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            // The list is cleared only after this check, so a command that is not a measured
            // feature leaves the current hits in place.
            if (!cmd.IsMeasuredFeature)
                return false;

            this.Clear();

            PCDLRN.FeatCmd feat=cmd.FeatureCommand;
            int numOfHits = System.Convert.ToInt32(cmd.GetText(NumHitsField, 0));
            // Hits are numbered from 1. With a count of 3, GetHit is called for hits 1, 2 and 3,
            // and the list ends with three items in that order.
            for (int i = 1; i <= numOfHits; i++)
            {
                VectorPoint measHit;
                // Measured (FDATA_MEAS) and nominal (FDATA_THEO) data are both read in machine coordinates.
                PCDLRN.PointData pt = feat.GetHit(i, PCDLRN.FHITDATA_TYPES.FHITDATA_CENTROID, PCDLRN.FDATA_DATASET.FDATA_MEAS, PCDLRN.FDATA_COORDSYS.FDATA_MACHINE, "", PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);
                measHit = new VectorPoint(new Point(pt.X, pt.Y, pt.Z), new Vector(pt.I, pt.J, pt.K));
                // Both the position and the direction of each hit come from the centroid PointData
                // returned for that dataset.
                pt = feat.GetHit(i, PCDLRN.FHITDATA_TYPES.FHITDATA_CENTROID, PCDLRN.FDATA_DATASET.FDATA_THEO, PCDLRN.FDATA_COORDSYS.FDATA_MACHINE, "", PCDLRN.ENUM_PLANE_TYPE.PLANE_TOP);
                VectorPoint theoHit = new VectorPoint(new Point(pt.X, pt.Y, pt.Z), new Vector(pt.I, pt.J, pt.K));



                Add(new BasicHit(theoHit,measHit));

            }

            return true;


        }

        public bool ToPcdmisCommand(ref PCDLRN.Command cmd)
        {


            if (!cmd.IsMeasuredFeature)
                return false;

            PCDLRN.FeatCmd feat = cmd.FeatureCommand;
            int numOfHits = System.Convert.ToInt32(cmd.GetText(NumHitsField, 0));
            // Runs before the SetHit loop, adding or removing hit commands so their number matches
            // Count before hits 1 to Count are written.
            alignFeatureHits(numOfHits, cmd);
            for (int i = 1; i <= Count; i++)
            {
                // Vector and centroid are set by separate calls for each dataset, and list index i
                // - 1 fills hit i.
                feat.SetHit(i, PCDLRN.FHITDATA_TYPES.FHITDATA_VECTOR, PCDLRN.FDATA_DATASET.FDATA_THEO, this[i - 1].TheoHit.Vector.I, this[i - 1].TheoHit.Vector.J, this[i - 1].TheoHit.Vector.K);
                feat.SetHit(i, PCDLRN.FHITDATA_TYPES.FHITDATA_CENTROID, PCDLRN.FDATA_DATASET.FDATA_THEO, this[i - 1].TheoHit.Point.X, this[i - 1].TheoHit.Point.Y, this[i - 1].TheoHit.Point.Z);
                feat.SetHit(i, PCDLRN.FHITDATA_TYPES.FHITDATA_VECTOR, PCDLRN.FDATA_DATASET.FDATA_MEAS, this[i - 1].MeasHit.Vector.I, this[i - 1].MeasHit.Vector.J, this[i - 1].MeasHit.Vector.K);
                feat.SetHit(i, PCDLRN.FHITDATA_TYPES.FHITDATA_CENTROID, PCDLRN.FDATA_DATASET.FDATA_MEAS, this[i - 1].MeasHit.Point.X, this[i - 1].MeasHit.Point.Y, this[i - 1].MeasHit.Point.Z);


            }

            // The count is written after the hits and is taken from Count, not from the number
            // read above.
            cmd.PutText(Count.ToString(System.Globalization.CultureInfo.InvariantCulture), NumHitsField, 0);



            return true;


        }

    

        /// <summary>
        /// Creates one OB_HIT command per item in the given part program and always returns null.
        /// </summary>
        public PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            for (int i = 0; i < Count; i++)
            {
                (this[i] as BasicHit).CreateCommand(partProgram);
            }
            return null;
        }

        /// <summary>
        /// Collects every command that follows the feature in its part program up to the first
        /// OB_END_MEASURE, excluding both the feature and that end marker. For a feature followed
        /// by HIT, HIT, END_MEASURE it returns the two hits. Returns null for a command that is not
        /// a measured feature.
        /// </summary>
        private List<PCDLRN.Command> getFeatureHits(PCDLRN.Command measuredFeature)
        {
            if (!measuredFeature.IsMeasuredFeature) return null; 
            List<PCDLRN.Command> feat = new List<PCDLRN.Command>();

            bool startAdd = false;


            //getting all commands under one feature .i.e. all lines starting with OB_HIT
            for (int i = 1; i <= measuredFeature.Parent.Parent.Commands.Count; i++)
            {
                PCDLRN.Command c = measuredFeature.Parent.Parent.Commands.Item(i) as PCDLRN.Command;
                if (!startAdd && c == measuredFeature)
                {
                    startAdd = true;
                    continue;
                }
                if (startAdd && c.Type == PCDLRN.OBTYPE.OB_END_MEASURE)
                {
                    break;
                }
                if(startAdd && c.Type != PCDLRN.OBTYPE.OB_END_MEASURE)
                {
                    feat.Add(c);
                }
            }
            return feat;
        }
        /// <summary>
        /// With 5 hit commands and 3 items, the first two commands after the feature are removed.
        /// With 3 commands and 5 items, two new default BasicHit commands are added to the
        /// feature's part program. Equal counts change nothing.
        /// </summary>
        private void alignFeatureHits(int origianlHitCount, PCDLRN.Command measuredFeature)
        {
            if ( this.Count == origianlHitCount)
                return;

            if (this.Count < origianlHitCount)
            {
                List<PCDLRN.Command> hitList = getFeatureHits(measuredFeature);
                //delete these comands
                for (int i = 0; i < origianlHitCount - this.Count; i++)
                {
                    // Removes commands from the start of the list returned by getFeatureHits.
                    hitList[i].Remove();
                }
            }
            if (this.Count > origianlHitCount)
            {
                for (int i = 0; i < this.Count - origianlHitCount; i++)
                {
                    BasicHit bh = new BasicHit();
                    bh.CreateCommand(measuredFeature.Parent.Parent);
                }
            }

        }

    }
}
