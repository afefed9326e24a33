/*
 * Maps a contact surface point feature between a PC-DMIS command and plain fields, on top of the
 * shared AutoFeature data. fromPcdmisCommand reads the base, then the sample-hit count, the sample
 * method, a single sample-hit type and that many sample hits. toPcdmisCommand writes the base
 * first and then the same values. CreateCommand adds a command to a part program and fills it
 * through toPcdmisCommand, while CompareTo, CompareWithPatternTo and Clone support equality,
 * offset matching and copying.
 */
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// PC-DMIS sampling hit data point in a base feature sampling operations
    /// </summary>
    public class AutoSurfacePoint : AutoFeature
    {
        /// <summary>
        /// Number of sample hits read from the command; it bounds the read loop and is written back
        /// as PERM_HITS, but CompareTo does not compare it.
        /// </summary>
        private int permHits;
        private SampleMethodEnum sampleMethod;
        /// <summary>
        /// Holds hit types, but only the entry at index 0 is exchanged with the command, at
        /// sample-hit index 1.
        /// </summary>
        private HitsType sampleHitsType;
        /// <summary>
        /// The write loop runs over every hit in this collection, not over permHits.
        /// </summary>
        private BasicHits sampleHits;

        public int PermHits { get => permHits; set => permHits = value; }
        public SampleMethodEnum SampleMethod { get => sampleMethod; set => sampleMethod = value; }
        public HitsType SampleHitsType { get => sampleHitsType; set => sampleHitsType = value; }
        public BasicHits SampleHits { get => sampleHits; set => sampleHits = value; }

        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                // Builds a new single-entry list on each read.
                return new List<PCDLRN.OBTYPE>()
                {
                    PCDLRN.OBTYPE.CONTACT_SURFACE_POINT_FEATURE
                };
            }
        }

        /// <summary>
        /// Default constructor
        /// </summary>
        public AutoSurfacePoint()
        {
            initialize();
        }

        /// <summary>
        /// Constructor of PC-DMIS command type
        /// </summary>
        /// <param name="cmd"></param>
        public AutoSurfacePoint(PCDLRN.Command cmd)
        {
            // The result of fromPcdmisCommand is not kept, so a command of another type leaves the
            // empty collections from initialize.
            initialize();
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copy constructor
        /// </summary>
        /// <param name="inputSurfacePoint"></param>
        public AutoSurfacePoint(AutoSurfacePoint inputSurfacePoint) : base(inputSurfacePoint)
        {
            // The base copy constructor copies the shared feature fields, and the hit types and
            // sample hits go through their own Clone methods.
            permHits = inputSurfacePoint.PermHits;
            sampleMethod = inputSurfacePoint.SampleMethod;
            sampleHitsType = inputSurfacePoint.SampleHitsType.Clone() as HitsType;
            sampleHits = inputSurfacePoint.SampleHits.Clone() as BasicHits;
        }

        private void initialize()
        {
            // Gives both collections a non-null starting value, which fromPcdmisCommand clears and
            // refills.
            sampleHitsType = new HitsType();
            sampleHits = new BasicHits();
        }

        /// <summary>
        /// Updates basic hit attributes from PC-DMIS command
        /// </summary>
        /// <param name="cmdPcdmis">PC-DMIS command</param>
        /// <returns></returns>
        public override bool fromPcdmisCommand(PCDLRN.Command cmdPcdmis)
        {
            // Other command types are rejected before any field changes.
            if (cmdPcdmis.Type != PCDLRN.OBTYPE.CONTACT_SURFACE_POINT_FEATURE)
                return false;

            try
            {
                if (base.fromPcdmisCommand(cmdPcdmis))
                {
                    PermHits = Convert.ToInt16(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.PERM_HITS, 0));
                    // The toggle index is cast straight to the enum here, while toPcdmisCommand
                    // writes 1 for SAMPLE_HITS and 2 for any other method.
                    SampleMethod = (SampleMethodEnum)cmdPcdmis.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_METHOD, 0);
                    
                    // Clearing before adding keeps a repeated read from leaving a second entry;
                    // only sample-hit index 1 is read.
                    SampleHitsType.Clear();
                    SampleHitsType.Add( cmdPcdmis.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, 1) );

                    SampleHits.Clear();
                    // Per-hit fields are 1-based, so PermHits 4 reads command indices 1 to 4 into
                    // list entries 0 to 3; the last three BasicHit arguments are zero and are not
                    // taken from the command.
                    for (int counter = 0; counter < PermHits; counter++)
                    {
                        sampleHits.Add(new BasicHit(
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_X, counter + 1)),
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Y, counter + 1)),
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Z, counter + 1)),
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_I, counter + 1)),
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_J, counter + 1)),
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_K, counter + 1)),
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_X, counter + 1)),
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Y, counter + 1)),
                            Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Z, counter + 1)),
                            0.0, 0.0, 0.0));
                    }
                }
            }
            catch (Exception ex)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Updates PC-DMIS command basic hit attributes
        /// </summary>
        /// <param name="cmdPcdmis">PC-DMIS command</param> 
        /// <returns></returns>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            // Any exception returns false, and fields written before it stay in the command.
            try
            {
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    // PERM_HITS comes from the property while the loop below writes
                    // sampleHits.Count entries, so the two agree only when the list holds PermHits
                    // hits.
                    cmdPcdmis.PutText(PermHits.ToString(), PCDLRN.ENUM_FIELD_TYPES.PERM_HITS, 0);
                    cmdPcdmis.SetToggleString((SampleMethod == SampleMethodEnum.SAMPLE_HITS) ? 1 : 2, PCDLRN.ENUM_FIELD_TYPES.SAMPLE_METHOD, 0);
                    // Expects an entry at SampleHitsType[0] and sends its value to sample-hit
                    // index 1.
                    cmdPcdmis.SetToggleString(SampleHitsType[0], PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, 1);
                    for (int counter = 0; counter < this.sampleHits.Count; counter++)
                    {
                        cmdPcdmis.PutText(sampleHits[counter].TheoHit.Point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_X, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].TheoHit.Point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Y, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].TheoHit.Point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Z, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].TheoHit.Vector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_I, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].TheoHit.Vector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_J, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].TheoHit.Vector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_K, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].MeasHit.Point.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_X, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].MeasHit.Point.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Y, counter + 1);
                        cmdPcdmis.PutText(sampleHits[counter].MeasHit.Point.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Z, counter + 1);
                    }
                }
            }
            catch (Exception ex)
            {
                return false;
            }
            return true;
        }

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // Returns null when Add gives no command; otherwise it returns the filled command,
            // whatever toPcdmisCommand returned.
            PCDLRN.Command command = partProgram.Commands.Add(PCDLRN.OBTYPE.CONTACT_SURFACE_POINT_FEATURE, true);

            if (command != null)
            {
                toPcdmisCommand(ref command);
                return command;
            }

            return null;
        }

        /// <summary>
        /// Compare two basic hits
        /// </summary>
        /// <param name="obj">basic hit to compare</param>
        /// <returns>0 if both are identical, -1 otherwise</returns>
        public override int CompareTo(object obj)
        {
            // Returns 0 only when the base, sample method, hit types and sample hits all match,
            // and -1 otherwise, never 1.
            if (!(obj is AutoSurfacePoint))
                return -1;

            AutoSurfacePoint hit = obj as AutoSurfacePoint;
            if (base.CompareTo(obj as AutoFeature) != 0 ||
                this.sampleMethod != hit.sampleMethod || 
                this.sampleHitsType.CompareTo(hit.SampleHitsType) != 0 || 
                this.SampleHits.CompareTo(hit.SampleHits) != 0)
            {
                return -1;
            }

            return 0;
        }

        /// <summary>
        /// Compare with a pattern
        /// </summary>
        /// <param name="obj">basic hit to compare</param>
        /// <returns>
        /// 0 if both new object is identical to the old pattern,
        /// -1 otherwise
        /// </returns>
        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            // update this object with the pattern offset only, do not update the pattern
            updateWithOffset(x, y, z);
            // updateWithOffset is not overridden in this class, so the shift covers only what the
            // base moves; for example, an offset of 2 shifts those fields by +2 for the comparison
            // and -2 restores them.
            int result = this.CompareTo(obj);
            updateWithOffset(-x, -y, -z);
            return result;
        }

        /// <summary>
        /// Create a copy of this object
        /// </summary>
        /// <returns>clone of the current basic hit object</returns>
        public override object Clone()
        {
            // Copies through the copy constructor, which clones the hit-type and sample-hit
            // collections.
            return new AutoSurfacePoint(this);
        }
    }
}
