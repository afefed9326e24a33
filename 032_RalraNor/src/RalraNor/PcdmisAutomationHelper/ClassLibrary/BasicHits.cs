/*
 * Holds an ordered list of hits and copies them to and from the hit data of a measured feature
 * command. fromPcdmisCommand replaces the list with one BasicHit per hit the feature reports.
 * toPcdmisCommand first adds or removes hit commands under the feature so their number matches the
 * list, then writes each hit's theoretical and measured data and the new count. getFeatureHits and
 * alignFeatureHits find and adjust the commands between the feature and its END_MEASURED_FEATURE
 * marker. Clone and CompareTo work element by element.
 */
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Interfaces;
using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class BasicHits : List<IHitPoint>, IPCDCommandConvertable, IPCDCommandCreatable, ICloneable, IComparable
    {
        public Object Clone()
        {
            // Each element is cast to BasicHit and cloned, so the copy holds new BasicHit objects
            // in the same order.
            BasicHits theCopy = new BasicHits();

            for (int i = 0; i < this.Count; i++)
            {
                theCopy.Add((this[i] as BasicHit).Clone() as BasicHit);
            }

            return theCopy;
        }

        public int CompareTo(object obj)
        {
            if (obj is BasicHits)
            {
                BasicHits othCircle = obj as BasicHits;

                // Lists of different length are unequal; equal lengths are matched index by index
                // on measured and theoretical points only, so learn mode and use-theo are not
                // compared.
                if (this.Count != othCircle.Count) return -1;

                for (int i = 0; i < this.Count; i++)
                {
                    if ((this[i].MeasHit as VectorPoint).CompareTo(othCircle[i].MeasHit) != 0 ||
                        (this[i].TheoHit as VectorPoint).CompareTo(othCircle[i].TheoHit) != 0)
                    {
                        return -1;
                    }
                }

                return 0;
            }

            return -1;
        }

        public bool fromPcdmisCommand(Command cmd)
        {
            // Anything but a measured feature returns false without touching the list.
            if (cmd.IsMeasuredFeature == false) return false;
            else
            {
                // The list is cleared before reading and nothing catches exceptions, so a failure
                // part-way leaves only the hits read so far.
                this.Clear();
                PCDLRN.FeatCmd refCmd = cmd.FeatureCommand;
                int NHits = Convert.ToInt32(cmd.GetText(ENUM_FIELD_TYPES.N_HITS, 0));

                for (int i = 1; i <= NHits; i++)
                {
                    PCDLRN.PointData temp = null;

                    // Feature hit indices start at 1; each hit's centroid data is read from the
                    // measured and the theoretical sets in part coordinates, with point and vector
                    // taken from the same call.
                    temp = refCmd.GetHit(i, FHITDATA_TYPES.FHITDATA_CENTROID, FDATA_DATASET.FDATA_MEAS, FDATA_COORDSYS.FDATA_PART, "", ENUM_PLANE_TYPE.PLANE_TOP);
                    VectorPoint measPointVector = new VectorPoint(new Point(temp.X, temp.Y, temp.Z), new Vector(temp.I, temp.J, temp.K));
                    temp = refCmd.GetHit(i, FHITDATA_TYPES.FHITDATA_CENTROID, FDATA_DATASET.FDATA_THEO, FDATA_COORDSYS.FDATA_PART, "", ENUM_PLANE_TYPE.PLANE_TOP);
                    VectorPoint theoPointVector = new VectorPoint(new Point(temp.X, temp.Y, temp.Z), new Vector(temp.I, temp.J, temp.K));

                    // New hits get the default learn mode and use-theo flag.
                    this.Add(new BasicHit(theoPointVector, measPointVector));

                }
            }
            return true;
        }

        public bool toPcdmisCommand(ref Command cmd)
        {
            if (cmd.IsMeasuredFeature == false) return false;
            else
            {
                PCDLRN.FeatCmd refCmd = cmd.FeatureCommand;
                // The count before alignment tells alignFeatureHits how many hit commands to add
                // or remove; for example, 5 existing hits and 3 in the list means 2 are removed.
                int ActualHitNum = Convert.ToInt32(cmd.GetText(ENUM_FIELD_TYPES.N_HITS, 0));
                alignFeatureHits(ActualHitNum, cmd);
                // List index i-1 feeds feature hit i; vector and centroid are set separately for
                // the theoretical and measured sets.
                for (int i = 1; i <= this.Count; i++)
                {
                    refCmd.SetHit(i, FHITDATA_TYPES.FHITDATA_VECTOR, FDATA_DATASET.FDATA_THEO, this[i-1].TheoHit.Vector.I, this[i-1].TheoHit.Vector.J, this[i-1].TheoHit.Vector.K);
                    refCmd.SetHit(i, FHITDATA_TYPES.FHITDATA_CENTROID, FDATA_DATASET.FDATA_THEO, this[i - 1].TheoHit.Point.X, this[i - 1].TheoHit.Point.Y, this[i - 1].TheoHit.Point.Z);

                    refCmd.SetHit(i, FHITDATA_TYPES.FHITDATA_VECTOR, FDATA_DATASET.FDATA_MEAS, this[i - 1].MeasHit.Vector.I, this[i - 1].MeasHit.Vector.J, this[i - 1].MeasHit.Vector.K);
                    refCmd.SetHit(i, FHITDATA_TYPES.FHITDATA_CENTROID, FDATA_DATASET.FDATA_MEAS, this[i - 1].MeasHit.Point.X, this[i - 1].MeasHit.Point.Y, this[i - 1].MeasHit.Point.Z);
                }

                cmd.PutText(this.Count.ToString(), ENUM_FIELD_TYPES.N_HITS, 0);
                // Parent.Parent is the part program that holds the feature; it is refreshed once,
                // after all hits and the count are written.
                cmd.Parent.Parent.RefreshPart();

                return true;
            }
        }

        public Command CreateCommand(PartProgram partProgram)
        {
            // Adds one BASIC_HIT command per element and returns null, so the created commands are
            // not handed back.
            for(int i = 0; i < this.Count; i++)
            {
                (this[i] as BasicHit).CreateCommand(partProgram);
            }
            return null;
        }

        /// <summary>
        /// Walks every command of the part program in order and collects those after the matching
        /// feature until the first END_MEASURED_FEATURE. The collect check runs before the match
        /// check, so the feature itself is left out. With the feature at position 5, hits at 6 to 8
        /// and the end marker at 9, the result holds the commands at 6, 7 and 8.
        /// </summary>
        private List<PCDLRN.Command> getFeatureHits(PCDLRN.Command measuredFeature)
        {
            if (measuredFeature.IsMeasuredFeature == false)
                return null;

            List<PCDLRN.Command> resCmds = new List<PCDLRN.Command>();
            bool foundMeasuredFeature = false;

            for (int i = 1; i <= measuredFeature.Parent.Parent.Commands.Count; i++)
            {
                PCDLRN.Command curCmd = measuredFeature.Parent.Parent.Commands.Item(i);

                if(foundMeasuredFeature == true && curCmd.Type == OBTYPE.END_MEASURED_FEATURE)
                {
                    break;
                }

                if (foundMeasuredFeature == true && curCmd.Type != OBTYPE.END_MEASURED_FEATURE)
                {
                    resCmds.Add(curCmd);
                }

                if (SharedClassLibrary.areCommandsTheSame(measuredFeature, curCmd))
                {
                    foundMeasuredFeature = true;
                    continue;
                }
            }

            return resCmds;
        }

        private void alignFeatureHits(int origianlHitCount, PCDLRN.Command measuredFeature)
        {
            // Equal counts need no change.
            if (this.Count == origianlHitCount) return;
            else if(this.Count < origianlHitCount) //remove hits
            {
                List<PCDLRN.Command> hitCommands = getFeatureHits(measuredFeature);

                // Removes the first surplus commands after the feature; with 5 existing and 3
                // wanted, the first 2 collected commands are removed.
                for(int i = 0; i < origianlHitCount - this.Count; i++)
                {
                    hitCommands[i].Remove();
                }
            }
            else if (this.Count > origianlHitCount)   //add hits
            {
                //move insertion point to the proper place
                SharedClassLibrary.setInsertionAfter(measuredFeature.Parent.Parent, measuredFeature);
                // Adds blank BASIC_HIT commands, 2 of them when 3 exist and 5 are wanted;
                // toPcdmisCommand then sets hits 1 to Count through SetHit.
                for (int i = 0; i < this.Count - origianlHitCount; i++)
                {
                    BasicHit newHit = new BasicHit();
                    newHit.CreateCommand(measuredFeature.Parent.Parent);
                }
            }
        }
    }
}
