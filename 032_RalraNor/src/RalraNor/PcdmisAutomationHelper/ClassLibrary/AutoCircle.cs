/*
 * Maps two kinds of PC-DMIS commands onto serializable objects: an attach-program command with
 * four text fields, and a contact circle feature that extends AutoRotor with punch and pin
 * vectors, a pin flag, a probe direction and a set of sample hits. Each class reads a command with
 * fromPcdmisCommand and writes one with toPcdmisCommand, and CreateCommand adds a new command of
 * the supported type to a part program and then fills it through toPcdmisCommand. Both read and
 * write return false when the command has the wrong type. The circle lets the AutoRotor base
 * handle shared fields first and only adds its own once the base call succeeds. CompareTo returns
 * 0 on a match and -1 otherwise, and updateWithOffset together with CompareWithPatternTo let a
 * circle be compared against a translated copy of itself.
 */
using Newtonsoft.Json;
using PCDLRN;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Holds the identifier, file name and two alignment references of an attach-program command as
    /// plain strings, copied to and from the command's text fields.
    /// </summary>
    [Serializable]
    public class AttachedMeasurementRoutine : Element
    {
        /// <summary>
        /// All four fields start as empty strings, so a default-constructed object never returns
        /// null from its properties.
        /// </summary>
        private string id = "";
        private string fileName = "";
        private string localAlnId = "";
        private string attachedAlnId = "";

        public override string ID { get { return id; } set { id = value; } }
        public string FileName { get { return fileName; } set { fileName = value; } }
        public string LocalAlnId { get { return localAlnId; } set { localAlnId = value; } }
        public string AttachedAlnId { get { return attachedAlnId; } set { attachedAlnId = value; } }

        public AttachedMeasurementRoutine() { }

        public AttachedMeasurementRoutine(string inId, string inFileName, string inLocalAlnId, string inAttachedAlnId)
        {
            id = inId;
            fileName = inFileName;
            localAlnId = inLocalAlnId;
            attachedAlnId = inAttachedAlnId;
        }

        /// <summary>
        /// The result of the import is ignored, so a command of another type leaves every field as
        /// an empty string.
        /// </summary>
        public AttachedMeasurementRoutine(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Strings are immutable, so copying the references gives a fully independent copy.
        /// </summary>
        public AttachedMeasurementRoutine(AttachedMeasurementRoutine measRtObj)
        {
            id = measRtObj.ID;
            fileName = measRtObj.FileName;
            localAlnId = measRtObj.LocalAlnId;
            attachedAlnId = measRtObj.AttachedAlnId;
        }

        /// <summary>
        /// A new list is built on each get, so callers may change the returned list without
        /// affecting the class.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes { get { return new List<OBTYPE> { OBTYPE.ATTACH_PROGRAM }; } }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != OBTYPE.ATTACH_PROGRAM)
            {
                return false;
            }
            ID = cmd.GetText(ENUM_FIELD_TYPES.ID, 0);
            FileName = cmd.GetText(ENUM_FIELD_TYPES.FILE_NAME, 0);
            // Both alignment references share the REF_ID field and differ only by index: 1 is read
            // as the local one and 2 as the attached one, the same indices toPcdmisCommand writes.
            LocalAlnId = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 1);
            AttachedAlnId = cmd.GetText(ENUM_FIELD_TYPES.REF_ID, 2);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != OBTYPE.ATTACH_PROGRAM)
            {
                return false;
            }
            cmd.PutText(ID, ENUM_FIELD_TYPES.ID, 0);
            cmd.PutText(FileName, ENUM_FIELD_TYPES.FILE_NAME, 0);
            cmd.PutText(LocalAlnId, ENUM_FIELD_TYPES.REF_ID, 1);
            cmd.PutText(AttachedAlnId, ENUM_FIELD_TYPES.REF_ID, 2);

            return true;
        }

        /// <summary>
        /// The return value of toPcdmisCommand is not checked, so the caller gets the new command
        /// even if filling it fails; null is returned only when the part program refuses to add it.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            Command cmdPcdmis = partProgram.Commands.Add(OBTYPE.ATTACH_PROGRAM, true);
            if (cmdPcdmis == null) return null;
            toPcdmisCommand(ref cmdPcdmis);
            return cmdPcdmis;
        }

        public override object Clone()
        {
            return new AttachedMeasurementRoutine(this);
        }

        /// <summary>
        /// This checks equality rather than ordering: any difference or any other type gives -1,
        /// and only a full match gives 0.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is AttachedMeasurementRoutine)) return -1;
            AttachedMeasurementRoutine objAutoRotor = obj as AttachedMeasurementRoutine;
            // ID and file name are compared without regard to case, while the two alignment
            // references below are compared case-sensitively.
            if (string.Compare(ID, objAutoRotor.ID, true) != 0) return -1;
            if (string.Compare(FileName, objAutoRotor.FileName, true) != 0) return -1;

            if (string.Compare(LocalAlnId, objAutoRotor.LocalAlnId) != 0) return -1;
            if (string.Compare(AttachedAlnId, objAutoRotor.AttachedAlnId) != 0) return -1;
            return 0;
        }
    }

    #region AutoCircle object
    /// <summary>
    /// Defines the AutoCircle object.
    /// </summary>
    [Serializable]
    public class AutoCircle : AutoRotor
    {
        /// <summary>
        /// These are typed by interface, but the copy constructor and CompareTo cast them to
        /// Vector, so they must hold Vector instances.
        /// </summary>
        private RalraNor.PcdmisAutomationHelper.Interfaces.IVector punchVector;
        private RalraNor.PcdmisAutomationHelper.Interfaces.IVector pinVector;
        private bool usePin;

        private HitsType sampleHitsType;
        private BasicHits sampleHits;

        /// <summary>
        /// The field initializer sets the default direction; initialize does not reset it.
        /// </summary>
        private ProbeDirectionEnum probeDirection = ProbeDirectionEnum.CCW;
        public ProbeDirectionEnum ProbeDirection { get { return probeDirection; } set { probeDirection = value; } }
        public RalraNor.PcdmisAutomationHelper.Interfaces.IVector PunchVector { get { return punchVector; } set { punchVector = value; } }
        public RalraNor.PcdmisAutomationHelper.Interfaces.IVector PinVector { get { return pinVector; } set { pinVector = value; } }
        public bool UsePin { get { return usePin; } set { usePin = value; } }
        public HitsType SampleHitsType { get { return sampleHitsType; } set { sampleHitsType = value; } }
        public BasicHits SampleHits { get { return sampleHits; } set { sampleHits = value; } }

        public override List<OBTYPE> SupportedCommandTypes { get { return new List<OBTYPE> { OBTYPE.CONTACT_CIRCLE_FEATURE }; } }

        public AutoCircle() : base() 
        {
            initialize();
        }

        /// <summary>
        /// The import result is ignored, so a command of another type, or one that fails partway,
        /// leaves the defaults from initialize or a partly filled object.
        /// </summary>
        public AutoCircle(PCDLRN.Command cmdPcdmis)
        {
            initialize();
            fromPcdmisCommand(cmdPcdmis);
        }

        /// <summary>
        /// Vectors and hit lists are cloned, so changing the copy leaves the source alone; both
        /// vectors must be Vector instances, because the result of the cast is dereferenced.
        /// </summary>
        public AutoCircle(AutoCircle inputCircle) : base(inputCircle)
        {
            punchVector = (inputCircle.PunchVector as Vector).Clone() as Vector;
            pinVector = (inputCircle.PinVector as Vector).Clone() as Vector;
            usePin = inputCircle.UsePin;
            
            sampleHitsType = inputCircle.SampleHitsType.Clone() as HitsType;
            sampleHits = inputCircle.SampleHits.Clone() as BasicHits;
            probeDirection = inputCircle.ProbeDirection;
        }

        private void initialize()
        {
            punchVector = new Vector();
            pinVector = new Vector();
            usePin = false;
            
            sampleHitsType = new HitsType();
            sampleHits = new BasicHits();
        }

        /// <summary>
        /// Import a Contact Circle feature
        /// </summary>
        /// <param name="cmdPcdmis">PC-DMIS command</param>
        public override bool fromPcdmisCommand(PCDLRN.Command cmdPcdmis)
        {
            if (cmdPcdmis.Type != OBTYPE.CONTACT_CIRCLE_FEATURE)
            {
                return false;
            }
            try
            {
                bool baseRead = base.fromPcdmisCommand(cmdPcdmis);
                if (baseRead)
                {
                    // The toggle's integer is cast directly to the enum, and toPcdmisCommand
                    // writes it back as the same integer.
                    ProbeDirection = (ProbeDirectionEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.PROBE_DIRECTION, 0);

                    // PermHits sets how many sample hits are read below; Convert.ToInt16 throws on
                    // text that is not numeric, which the catch turns into false.
                    PermHits = Convert.ToInt16(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PERM_HITS, 0));
                    HitsNum = Convert.ToInt16(cmdPcdmis.GetText(ENUM_FIELD_TYPES.N_HITS, 0));
                    BasicHitsNum = HitsNum;

                    // The base import runs a second time, now with PermHits, HitsNum and
                    // BasicHitsNum taken from this command, and its result decides whether the
                    // circle-specific fields are read.
                    if (!base.fromPcdmisCommand(cmdPcdmis))
                        return false;

                    // Unique values for Contact Circle
                    PunchVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PUNCHVEC_I, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PUNCHVEC_J, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PUNCHVEC_K, 0)));
                    PinVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PINVEC_I, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PINVEC_J, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.PINVEC_K, 0)));
                    // A toggle value of 1 means no pin and any other value means pin, which
                    // matches the write side that stores 2 for true and 1 for false.
                    UsePin = cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.USEPIN_TYPE, 0) == 1 ? false : true;
                    RalraNor.PcdmisAutomationHelper.Interfaces.IHitPoint hitPoint;

                    // Clearing first means a repeated import replaces the sample hits instead of
                    // adding to them.
                    SampleHitsType.Clear();
                    SampleHits.Clear();
                    // Sample hit fields are indexed from 1, so with PermHits of 3 the loop reads
                    // indices 1, 2 and 3 into list positions 0, 1 and 2.
                    for (int j = 0; j < PermHits; j++)
                    {
                        SampleHitsType.Add(cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, j + 1));
                        // The command supplies only theoretical and measured coordinates, so the
                        // two angles and the residual are set to zero.
                        hitPoint = new BasicHit
                            (
                            Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_X, j + 1)), // Theo X
                            Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Y, j + 1)), // Theo Y
                            Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Z, j + 1)), // Theo Z
                            Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_I, j + 1)), // Theo I
                            Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_J, j + 1)), // Theo J
                            Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_K, j + 1)), // Theo K
                            Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_X, j + 1)), // Meas X
                            Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Y, j + 1)), // Meas Y
                            Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Z, j + 1)), // Meas Z
                            0, // S1 Angle
                            0, // S2 Angle
                            0  // Residual
                            );
                        SampleHits.Add(hitPoint);
                    }
                }
                // The strategy is read even when the first base import returns false, and that
                // path then returns false.
                SelectedStrategy?.fromPcdmisCommand(cmdPcdmis);
                if (!baseRead)
                    return false;
            }
            catch (Exception ex)
            {
                // Any exception, such as a bad number format, ends the import with false and may
                // leave some fields already replaced.
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            try
            {
                // Pattern Finding should not write all hits to AutoCircle Object ... we don't need them and their stats don't apply to the group of correspondint hits.
                writeToHitsInBase = false;

                // Circle fields are written only after the base write succeeds; a false from the
                // base stops the write without touching them.
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    cmdPcdmis.SetToggleString((int)ProbeDirection, ENUM_FIELD_TYPES.PROBE_DIRECTION, 0);
                    cmdPcdmis.PutText(PunchVector.I.ToString(), ENUM_FIELD_TYPES.PUNCHVEC_I, 0);
                    cmdPcdmis.PutText(PunchVector.J.ToString(), ENUM_FIELD_TYPES.PUNCHVEC_J, 0);
                    cmdPcdmis.PutText(PunchVector.K.ToString(), ENUM_FIELD_TYPES.PUNCHVEC_K, 0);
                    cmdPcdmis.PutText(PinVector.I.ToString(), ENUM_FIELD_TYPES.PINVEC_I, 0);
                    cmdPcdmis.PutText(PinVector.J.ToString(), ENUM_FIELD_TYPES.PINVEC_J, 0);
                    cmdPcdmis.PutText(PinVector.K.ToString(), ENUM_FIELD_TYPES.PINVEC_K, 0);

                    cmdPcdmis.SetToggleString(UsePin ? 2 : 1, ENUM_FIELD_TYPES.USEPIN_TYPE, 0);

                    // SampleHitsType and SampleHits must hold at least PermHits entries; otherwise
                    // indexing throws, the catch returns false and the fields written before that
                    // point stay in the command.
                    for (int h = 0; h < PermHits; h++)
                    {
                        cmdPcdmis.SetToggleString(SampleHitsType[h], ENUM_FIELD_TYPES.SAMPLE_HIT_TYPE, h + 1);
                        cmdPcdmis.PutText(SampleHits[h].TheoHit.Point.X.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_X, h + 1);
                        cmdPcdmis.PutText(SampleHits[h].TheoHit.Point.Y.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Y, h + 1);
                        cmdPcdmis.PutText(SampleHits[h].TheoHit.Point.Z.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_Z, h + 1);
                        cmdPcdmis.PutText(SampleHits[h].TheoHit.Vector.I.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_I, h + 1);
                        cmdPcdmis.PutText(SampleHits[h].TheoHit.Vector.J.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_J, h + 1);
                        cmdPcdmis.PutText(SampleHits[h].TheoHit.Vector.K.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_THEO_K, h + 1);
                        cmdPcdmis.PutText(SampleHits[h].MeasHit.Point.X.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_X, h + 1);
                        cmdPcdmis.PutText(SampleHits[h].MeasHit.Point.Y.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Y, h + 1);
                        cmdPcdmis.PutText(SampleHits[h].MeasHit.Point.Z.ToString(), ENUM_FIELD_TYPES.SAMPLE_HIT_MEAS_Z, h + 1);
                    }
                    // For Contact Rotor ... Convert the samplehits back to hits but set them not to be written to the main host.
                    hitsToPcdmis(ref cmdPcdmis);
                    // The strategy is written last, after the hits.
                    SelectedStrategy?.toPcdmisCommand(ref cmdPcdmis);
                }
                else
                {
                    return false;
                }
            }
            catch (Exception err)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// As in the attach-program class, the fill result is ignored and only a refused Add
        /// returns null.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONTACT_CIRCLE_FEATURE, true);
            if (cmdPcdmis == null) return null;
            toPcdmisCommand(ref cmdPcdmis);
            return cmdPcdmis;
        }

        /// <summary>
        /// Base fields are compared first, then each circle field; the first difference returns -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AutoCircle)
            {
                AutoCircle objAutoCircle = obj as AutoCircle;
                if (base.CompareTo(obj as AutoRotor) != 0) return -1;
                if (ProbeDirection != objAutoCircle.ProbeDirection) return -1;
                if ((PunchVector as Vector).CompareTo(objAutoCircle.PunchVector) != 0) return -1;
                if ((PinVector as Vector).CompareTo(objAutoCircle.PinVector) != 0) return -1;
                if (UsePin != objAutoCircle.UsePin) return -1;
                if (SampleHitsType.CompareTo(objAutoCircle.SampleHitsType) != 0) return -1;
                if (SampleHits.CompareTo(objAutoCircle.SampleHits) != 0) return -1;
                return 0;
            }
            return -1;
        }

        /// <summary>
        /// Only the points move, and the vectors stay as they are; for example, an offset of (1, 2,
        /// 0) moves a theoretical sample point at (10, 0, 5) to (11, 2, 5), and the measured point
        /// moves by the same amount.
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            base.updateWithOffset(x, y, z);
            for (int i = 0; i < SampleHits.Count; i++)
            {
                SampleHits[i].TheoHit.Point.X += x;
                SampleHits[i].TheoHit.Point.Y += y;
                SampleHits[i].TheoHit.Point.Z += z;

                SampleHits[i].MeasHit.Point.X += x;
                SampleHits[i].MeasHit.Point.Y += y;
                SampleHits[i].MeasHit.Point.Z += z;
            }
        }

        /// <summary>
        /// This shifts this object in place before comparing and shifts it back before the call
        /// returns.
        /// </summary>
        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            // The finally block undoes the shift even when CompareTo throws; for example, with an
            // offset of (5, 0, 0) the circle moves +5 in X for the comparison and -5 afterwards.
            updateWithOffset(x, y, z);
            try
            {
                return this.CompareTo(obj);
            }
            finally
            {
                updateWithOffset(-x, -y, -z);
            }
        }

        /// <summary>
        /// Goes through the copy constructor, so the clone gets its own vectors and hit lists.
        /// </summary>
        public override object Clone()
        {
            return new AutoCircle(this);
        }
    }
    #endregion
}
