/*
 * A list of hit points tied to a measured feature command. Reading takes each hit's measured and
 * theoretical centroid and vector out of the feature. Writing first adds or removes BASIC_HIT
 * commands so their count matches the list, then sets each hit's data, updates the hit count and
 * refreshes the part. The private helpers find the hit commands that sit between the feature
 * command and its END_MEASURED_FEATURE, and align how many there are. Cloning expects BasicHit
 * items, and comparison expects VectorPoint hits.
 */
#region

using System;
using System.Collections.Generic;
using System.Linq;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;

#endregion

namespace ExecutionTimeCalibrationTool.Models
{
    public class BasicHits : List<IHitPoint>, IPCDCommandConvertable, IPCDCommandCreatable, ICloneable, IComparable
    {
        #region Implementation of ICloneable

        public Object Clone()
        {
            var clone = new BasicHits();
            for (int num = 0; num < Count; num++)
            {
                // Each item is cast to BasicHit, so the list must hold only BasicHit objects for
                // cloning to succeed.
                clone.Add((BasicHit) ((BasicHit) this[num]).Clone());
            }

            return clone;
        }

        #endregion

        #region Implementation of IComparable

        public int CompareTo(Object obj)
        {
            if (obj is BasicHits)
            {
                var cmpHits = obj as BasicHits;
                // Only the count and the measured and theoretical points at matching positions are
                // compared; learn mode and use-theo are not. Any difference, or an argument of
                // another type, gives -1.
                if (this.Count != cmpHits.Count) return -1;
                for (int num = 0; num < Count; num++)
                {
                    if ((this[num].MeasHit as VectorPoint).CompareTo(cmpHits[num].MeasHit) != 0 ||
                        (this[num].TheoHit as VectorPoint).CompareTo(cmpHits[num].TheoHit) != 0) return -1;
                }

                return 0;
            }

            return -1;
        }

        #endregion

        #region Implementation of IPCDCommandConvertable

        public bool fromPcdmisCommand(Command cmd)
        {
            if (!cmd.IsMeasuredFeature) return false;
            // The list is cleared only after the command is confirmed as a measured feature, so a
            // wrong command leaves the current hits in place.
            Clear();
            var featurecmd = cmd.FeatureCommand;
            var ihits = Convert.ToInt32(cmd.GetText(ENUM_FIELD_TYPES.N_HITS));
            // Hits are numbered from 1 up to the N_HITS count. With a count of 0 the list stays
            // empty.
            for (int i = 1; i <= ihits; i++)
            {
                PointData temp = null;
                // Both datasets are read as centroids in part coordinates. The hit's vector comes
                // from the I, J and K of the same returned point data.
                temp = featurecmd.GetHit(i, FHITDATA_TYPES.FHITDATA_CENTROID, FDATA_DATASET.FDATA_MEAS,
                    FDATA_COORDSYS.FDATA_PART, "", ENUM_PLANE_TYPE.PLANE_TOP);
                var hitMeas = new VectorPoint(new Point(temp.X, temp.Y, temp.Z), new Vector(temp.I, temp.J, temp.K));
                temp = featurecmd.GetHit(i, FHITDATA_TYPES.FHITDATA_CENTROID, FDATA_DATASET.FDATA_THEO,
                    FDATA_COORDSYS.FDATA_PART, "", ENUM_PLANE_TYPE.PLANE_TOP);
                var hitTheo = new VectorPoint(new Point(temp.X, temp.Y, temp.Z), new Vector(temp.I, temp.J, temp.K));

                Add(new BasicHit(hitTheo, hitMeas));
            }

            return true;
        }

        public bool toPcdmisCommand(ref Command cmd)
        {
            if (!cmd.IsMeasuredFeature) return false;
            var featurecmd = cmd.FeatureCommand;
            var ihits = Convert.ToInt32(cmd.GetText(ENUM_FIELD_TYPES.N_HITS));
            // Alignment must happen before SetHit, so that every index up to Count has a hit
            // command to write into.
            alignFeatureHits(ihits, cmd);
            for (int i = 1; i <= this.Count; i++)
            {
                // The hit index i is 1-based while the list is 0-based, hence this[i - 1].
                featurecmd.SetHit(i, FHITDATA_TYPES.FHITDATA_VECTOR, FDATA_DATASET.FDATA_THEO, this[i - 1].TheoHit.Vector.I, this[i - 1].TheoHit.Vector.J, this[i - 1].TheoHit.Vector.K);
                featurecmd.SetHit(i, FHITDATA_TYPES.FHITDATA_CENTROID, FDATA_DATASET.FDATA_THEO, this[i - 1].TheoHit.Point.X, this[i - 1].TheoHit.Point.Y, this[i - 1].TheoHit.Point.Z);
                featurecmd.SetHit(i, FHITDATA_TYPES.FHITDATA_VECTOR, FDATA_DATASET.FDATA_MEAS, this[i - 1].MeasHit.Vector.I, this[i - 1].MeasHit.Vector.J, this[i - 1].MeasHit.Vector.K);
                featurecmd.SetHit(i, FHITDATA_TYPES.FHITDATA_CENTROID, FDATA_DATASET.FDATA_MEAS, this[i - 1].MeasHit.Point.X, this[i - 1].MeasHit.Point.Y, this[i - 1].MeasHit.Point.Z);
            }
            // The hit count is written after the hit data, followed by RefreshPart on the program
            // that holds the command.
            cmd.PutText(this.Count.ToString(), ENUM_FIELD_TYPES.N_HITS);
            cmd.Parent.Parent.RefreshPart();

            return true;
        }
        #endregion

        #region Implementation of IPCDCOmmandCreatable

        public Command CreateCommand(PartProgram partProgram)
        {
            // One BASIC_HIT command is added per item, with each item cast to BasicHit. No single
            // command stands for the whole list, so null is returned.
            for (int i = 0; i < Count; i++)
            {
                var temp = this[i] as BasicHit;
                temp.CreateCommand(partProgram);
            }


            return null;
        }

        #endregion

        /// <summary>
        /// Walks every command of the program that holds the feature. Collection starts with the
        /// command after the one matching the feature and stops at the first END_MEASURED_FEATURE
        /// after it. Returns null if the command is not a measured feature.
        /// </summary>
        private List<Command> getFeatureHits(Command measuredFeature)
        {
            if (!measuredFeature.IsMeasuredFeature) return null;


            List<Command> cmds = new List<Command>();

            bool startGet = false;

            for (int i = 1; i <= measuredFeature.Parent.Parent.Commands.Count; i++)
            {
                var cmd = measuredFeature.Parent.Parent.Commands.Item(i);
                if (startGet && cmd.Type == OBTYPE.END_MEASURED_FEATURE) break;
                if (startGet && cmd.Type != OBTYPE.END_MEASURED_FEATURE)
                    cmds.Add(cmd);

                if (SharedClassLibrary.areCommandsTheSame(measuredFeature, cmd)) startGet = true;
            }

            return cmds;
        }

        private void alignFeatureHits(int origianlHitCount, Command measuredFeature)
        {
            // Example: with 5 hit commands and 3 hits, the first two hit commands are removed.
            // With 2 hit commands and 4 hits, two default BASIC_HIT commands are inserted.
            if (Count == origianlHitCount) return;
            if (Count < origianlHitCount)
            {
                var cmds = getFeatureHits(measuredFeature);
                for (int i = 0; i < origianlHitCount - Count; i++)
                    cmds[i].Remove();
            }

            if (Count > origianlHitCount)
            {
                // The insertion point is set just after the feature command, so the new commands
                // are placed there.
                SharedClassLibrary.setInsertionAfter(measuredFeature.Parent.Parent, measuredFeature);
                for (int i = 0; i < Count - origianlHitCount; i++)
                {
                    var hit = new BasicHit();
                    hit.CreateCommand(measuredFeature.Parent.Parent);
                }
            }
        }
    }
}
