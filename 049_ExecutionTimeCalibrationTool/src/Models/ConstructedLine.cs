/*
 * Models a constructed line from a PC-DMIS part program and moves its data between a PCDLRN
 * Command and plain fields. fromPcdmisCommand reads a command in stages: it maps the command type
 * onto ConstructedLineTypeEnum and picks a construction method object for some types. It then lets
 * the base class read shared data, and finally parses the lengths, bound type, start and end
 * points and vectors from text fields. toPcdmisCommand writes the same fields back, and
 * CreateCommand adds a new command of the matching type to a part program and fills it the same
 * way. Clone and updateWithOffset work on deep copies of the geometry, and CompareTo tests
 * equality within tolerances.
 */
using System;
using System.Collections.Generic;
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;

namespace ExecutionTimeCalibrationTool.Models
{
    public class ConstructedLine : ConstructedFeature
    {
        /// <summary>
        /// Starts as the best-fit recompensated line type. initialize leaves it alone, so it
        /// changes only through the setter, the copy constructor or fromPcdmisCommand.
        /// </summary>
        private ConstructedLineTypeEnum type = ConstructedLineTypeEnum.CONST_BFRE_LINE;
        /// <summary>
        /// Theoretical and measured points and vectors stay null until a command supplies all three
        /// coordinates. A null value is not written back to a command and is skipped by
        /// updateWithOffset and CompareTo.
        /// </summary>
        private IPoint theoStartPoint;
        private IPoint theoEndPoint;
        private IVector theoVector;
        private IVector surfaceVector;
        /// <summary>
        /// 0.0 here acts as "no length": toPcdmisCommand writes a length only when it is above
        /// 0.000001.
        /// </summary>
        private double theoLength;

        private IPoint measStartPoint;
        private IPoint measEndPoint;
        private IVector measVector;
        private double measLength;

        /// <summary>
        /// Read from and written to the command's BOUND_TYPE field as an integer cast to or from
        /// this enum.
        /// </summary>
        private BoundTypeEnum boundType = BoundTypeEnum.UNBOUNDED;

        /// <summary>
        /// initialize resets the geometry fields to the same values their declarations give, so a
        /// new instance has no points, no vectors and zero lengths.
        /// </summary>
        public ConstructedLine()
        {
            initialize();
        }

        /// <summary>
        /// The boolean result of fromPcdmisCommand is dropped here. For an unsupported command
        /// type, the new line keeps the defaults from initialize and the type field's initializer.
        /// </summary>
        public ConstructedLine(Command cmd)
        {
            this.initialize();
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Scalars are copied directly, while each non-null point and vector is cloned through its
        /// concrete Point or Vector type. This matters because updateWithOffset edits points in
        /// place, so shifting the copy does not move the source.
        /// </summary>
        public ConstructedLine(ConstructedLine feature) : base(feature)
        {
            this.Type = feature.Type;
            this.BoundType = feature.BoundType;

            this.MeasLength = feature.MeasLength;
            this.TheoLength = feature.TheoLength;

            if (feature.TheoStartPoint != null)
                this.TheoStartPoint = (feature.TheoStartPoint as Point).Clone() as Point;
            if (feature.TheoEndPoint != null)
                this.TheoEndPoint = (feature.TheoEndPoint as Point).Clone() as Point;

            if (feature.MeasStartPoint != null)
                this.MeasStartPoint = (feature.MeasStartPoint as Point).Clone() as Point;
            if (feature.MeasEndPoint != null)
                this.MeasEndPoint = (feature.MeasEndPoint as Point).Clone() as Point;

            if (feature.TheoVector != null)
                this.TheoVector = (feature.TheoVector as Vector).Clone() as Vector;
            if (feature.MeasVector != null)
                this.MeasVector = (feature.MeasVector as Vector).Clone() as Vector;
            if (feature.SurfaceVector != null)
                this.SurfaceVector = (feature.SurfaceVector as Vector).Clone() as Vector;
        }

        /// <summary>
        /// Clears geometry only; Type is not reset. The command constructor calls this before
        /// parsing, so any field absent from the command remains null or 0.0.
        /// </summary>
        private void initialize()
        {
            this.theoStartPoint = null;
            this.theoEndPoint = null;
            this.theoVector = null;
            this.surfaceVector = null;
            this.theoLength = 0.0;
            this.measStartPoint = null;
            this.measEndPoint = null;
            this.measVector = null;
            this.measLength = 0.0;
            this.boundType = BoundTypeEnum.UNBOUNDED;
        }

        public ConstructedLineTypeEnum Type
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

        public IPoint TheoStartPoint
        {
            get
            {
                return this.theoStartPoint;
            }
            set
            {
                this.theoStartPoint = value; 
            }
        }
        public IPoint TheoEndPoint
        {
            get
            {
                return this.theoEndPoint;
            }
            set
            {
                this.theoEndPoint = value;
            }
        }
        public IVector TheoVector
        {
            get
            {
                return this.theoVector;
            }
            set
            {
                this.theoVector = value;
            }
        }
        public IVector SurfaceVector
        {
            get
            {
                return this.surfaceVector;
            }
            set
            {
                this.surfaceVector = value;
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
        public IPoint MeasStartPoint
        {
            get
            {
                return this.measStartPoint;
            }
            set
            {
                this.measStartPoint = value;
            }
        }
        public IPoint MeasEndPoint
        {
            get
            {
                return this.measEndPoint;
            }
            set
            {
                this.measEndPoint = value;
            }
        }
        public IVector MeasVector
        {
            get
            {
                return this.measVector;
            }
            set
            {
                this.measVector = value;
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

        public BoundTypeEnum BoundType
        {
            get
            {
                return this.boundType;
            }
            set
            {
                this.boundType = value;
            }
        }

        /// <summary>
        /// A new list is built on each read, holding the twelve line command types that
        /// fromPcdmisCommand and CreateCommand handle. toPcdmisCommand rejects any command whose
        /// type is not in it.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE>(
                    new OBTYPE[]
                        {
                            OBTYPE.CONST_SCAN_SEG_LINE,
                            OBTYPE.CONST_BFRE_LINE,
                            OBTYPE.CONST_BF_LINE,
                            OBTYPE.CONST_PROJ_LINE,
                            OBTYPE.CONST_REV_LINE,
                            OBTYPE.CONST_MID_LINE,
                            OBTYPE.CONST_CAST_LINE,
                            OBTYPE.CONST_INT_LINE,
                            OBTYPE.CONST_OFF_LINE,
                            OBTYPE.CONST_ALN_LINE,
                            OBTYPE.CONST_PRTO_LINE,
                            OBTYPE.CONST_PLTO_LINE
                        });
            }
        }

        /// <summary>
        /// Deep copy through the copy constructor, so points and vectors are not shared with the
        /// original.
        /// </summary>
        public override object Clone()
        {
            return new ConstructedLine(this);
        }

        /// <summary>
        /// Shifts the theoretical and measured start and end points by (x, y, z), in place, after
        /// the base class applies its own shift. Vectors are left as they are, because a
        /// translation does not change a direction. For example, start point (1, 2, 3) with offset
        /// (10, 0, -1) becomes (11, 2, 2).
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            base.updateWithOffset(x, y, z);

            if (this.TheoStartPoint != null)
            {
                this.TheoStartPoint.X += x;
                this.TheoStartPoint.Y += y;
                this.TheoStartPoint.Z += z;
            }

            if (this.TheoEndPoint != null)
            {
                this.TheoEndPoint.X += x;
                this.TheoEndPoint.Y += y;
                this.TheoEndPoint.Z += z;
            }

            if (this.MeasStartPoint != null)
            {
                this.MeasStartPoint.X += x;
                this.MeasStartPoint.Y += y;
                this.MeasStartPoint.Z += z;
            }

            if (this.MeasEndPoint != null)
            {
                this.MeasEndPoint.X += x;
                this.MeasEndPoint.Y += y;
                this.MeasEndPoint.Z += z;
            }
        }

        /// <summary>
        /// Works as an equality test rather than an ordering. It returns 0 only when obj is a
        /// ConstructedLine that passes the base comparison and every check below; in every other
        /// case it returns -1, including when obj is null or of another type.
        /// </summary>
        public override int CompareTo(object obj)
        {
            // first do the base class comparison
            if (obj is ConstructedLine)
            {
                if (base.CompareTo(obj) != 0)
                    return -1;

                ConstructedLine feature = obj as ConstructedLine;
                if (this.Type != feature.Type)
                    return -1;
                // Lengths match within 0.00001. For example, 10.0 and 10.000005 differ by 0.000005
                // and pass, while 10.0 and 10.00002 differ by 0.00002 and return -1.
                if (Math.Abs(this.TheoLength - feature.TheoLength) > 0.00001 || Math.Abs(this.MeasLength - feature.MeasLength) > 0.00001)
                    return -1;
                if (this.BoundType != feature.BoundType)
                    return -1;
                // Each point and vector is checked only when it is set on this instance. When it
                // is null here, the other instance's value is not examined.
                if (this.TheoStartPoint != null)
                {
                    if ((this.TheoStartPoint as Point).CompareTo(feature.TheoStartPoint) != 0)
                        return -1;
                }
                if (this.TheoEndPoint != null)
                {
                    if ((this.TheoEndPoint as Point).CompareTo(feature.TheoEndPoint) != 0)
                        return -1;
                }
                if (this.MeasStartPoint != null)
                {
                    if ((this.MeasStartPoint as Point).CompareTo(feature.MeasStartPoint) != 0)
                        return -1;
                }
                if (this.MeasEndPoint != null)
                {
                    if ((this.MeasEndPoint as Point).CompareTo(feature.MeasEndPoint) != 0)
                        return -1;
                }
                // Vectors go through Vector.CompareTo with 0.5 as its second argument, whereas
                // points use the one-argument Point.CompareTo.
                if (this.TheoVector != null)
                {
                    if ((this.TheoVector as Vector).CompareTo(feature.TheoVector, 0.5) != 0)
                        return -1;
                }
                if (this.SurfaceVector != null)
                {
                    if ((this.SurfaceVector as Vector).CompareTo(feature.SurfaceVector, 0.5) != 0)
                        return -1;
                }
                if (this.MeasVector != null)
                {
                    if ((this.MeasVector as Vector).CompareTo(feature.MeasVector, 0.5) != 0)
                        return -1;
                }
                return 0;
            }
            return -1;
        }

        /// <summary>
        /// Reads a PC-DMIS command into this line, running the type chain first. An unknown command
        /// type returns false before the base class or any field is touched. PROJ, REV, MID, INT,
        /// PRTO and PLTO commands set no method object and leave ConstructedMethod as it was.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type == OBTYPE.CONST_SCAN_SEG_LINE)
            {
                this.Type = ConstructedLineTypeEnum.CONST_SCAN_SEG_LINE;
                this.ConstructedMethod = new ScanSegmentMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_BFRE_LINE)
            {
                this.Type = ConstructedLineTypeEnum.CONST_BFRE_LINE;
                this.ConstructedMethod = new BestFitMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_BF_LINE)
            {
                this.Type = ConstructedLineTypeEnum.CONST_BF_LINE;
                this.ConstructedMethod = new BestFitMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_PROJ_LINE)
            {
                this.Type = ConstructedLineTypeEnum.CONST_PROJ_LINE;
            }
            else if (cmd.Type == OBTYPE.CONST_REV_LINE)
            {
                this.Type = ConstructedLineTypeEnum.CONST_REV_LINE;
            }
            else if (cmd.Type == OBTYPE.CONST_MID_LINE)
            {
                this.Type = ConstructedLineTypeEnum.CONST_MID_LINE;
            }
            else if (cmd.Type == OBTYPE.CONST_CAST_LINE)
            {
                this.Type = ConstructedLineTypeEnum.CONST_CAST_LINE;
                this.ConstructedMethod = new CastMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_INT_LINE)
            {
                this.Type = ConstructedLineTypeEnum.CONST_INT_LINE;
            }
            else if (cmd.Type == OBTYPE.CONST_OFF_LINE)
            {
                this.Type = ConstructedLineTypeEnum.CONST_OFF_LINE;
                this.ConstructedMethod = new LineOffsetMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_ALN_LINE)
            {
                this.Type = ConstructedLineTypeEnum.CONST_ALN_LINE;
                this.ConstructedMethod = new AlignmentMethod();
            }
            else if (cmd.Type == OBTYPE.CONST_PRTO_LINE)
            {
                this.Type = ConstructedLineTypeEnum.CONST_PRTO_LINE;
            }
            else if (cmd.Type == OBTYPE.CONST_PLTO_LINE)
            {
                this.Type = ConstructedLineTypeEnum.CONST_PLTO_LINE;
            }
            else
                return false;

            // The base class reads only after Type and ConstructedMethod are set. If it fails,
            // those two keep their new values and none of the line fields below are read.
            if (!base.fromPcdmisCommand(cmd))
                return false;

            // double.TryParse sets the out field to 0 when the text does not parse, so a missing
            // or non-numeric length reads as 0.0 and is then not written back by toPcdmisCommand.
            // Parsing here and ToString in toPcdmisCommand both use the current culture.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_LENGTH), out this.theoLength);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_LENGTH), out this.measLength);

            this.BoundType = (BoundTypeEnum)cmd[ENUM_FIELD_TYPES.BOUND_TYPE, 0];

            double x, y, z;

            // Each point or vector is replaced only when all three components parse. Because x, y
            // and z are reused across blocks, a failed parse leaves the previous value (null after
            // initialize) in place rather than a partly filled one.
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_SX), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_SY), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_SZ), out z))
                this.TheoStartPoint = new Point(x, y, z);
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_EX), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_EY), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_EZ), out z))
                this.TheoEndPoint = new Point(x, y, z);

            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SX), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SY), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SZ), out z))
                this.MeasStartPoint = new Point(x, y, z);
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_EX), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_EY), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_EZ), out z))
                this.MeasEndPoint = new Point(x, y, z);

            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_I), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_J), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_K), out z))
                this.TheoVector = new Vector(x, y, z);
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SURFVEC_I), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SURFVEC_J), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.SURFVEC_K), out z))
                this.SurfaceVector = new Vector(x, y, z);

            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_I), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_J), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_K), out z))
                this.MeasVector = new Vector(x, y, z);

            return true;
        }

        /// <summary>
        /// Writes this line into an existing command. The command's type must be in
        /// SupportedCommandTypes and the base class write must succeed before any field here is
        /// written; either failure returns false. This instance's own Type is not checked against
        /// the command's type.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            if (!this.SupportedCommandTypes.Contains(cmdPcdmis.Type))
                return false;

            if (!base.toPcdmisCommand(ref cmdPcdmis))
                return false;

            // Lengths of 0.000001 or less, including the 0.0 default and negative values, are not
            // written, so the command keeps whatever those fields already hold.
            if (this.theoLength > 0.000001)
                cmdPcdmis.PutText(this.TheoLength.ToString(), ENUM_FIELD_TYPES.THEO_LENGTH);
            if (this.measLength > 0.000001)
                cmdPcdmis.PutText(this.measLength.ToString(), ENUM_FIELD_TYPES.MEAS_LENGTH);
            // Bound type is always written, as its integer value, through SetToggleString.
            cmdPcdmis.SetToggleString((int)this.BoundType, ENUM_FIELD_TYPES.BOUND_TYPE);
            // Points and vectors are written one component at a time as text, and only when they
            // are not null.
            if (this.TheoStartPoint != null)
            {
                cmdPcdmis.PutText(this.TheoStartPoint.X.ToString(), ENUM_FIELD_TYPES.THEO_SX);
                cmdPcdmis.PutText(this.TheoStartPoint.Y.ToString(), ENUM_FIELD_TYPES.THEO_SY);
                cmdPcdmis.PutText(this.TheoStartPoint.Z.ToString(), ENUM_FIELD_TYPES.THEO_SZ);
            }
            if (this.TheoEndPoint != null)
            {
                cmdPcdmis.PutText(this.TheoEndPoint.X.ToString(), ENUM_FIELD_TYPES.THEO_EX);
                cmdPcdmis.PutText(this.TheoEndPoint.Y.ToString(), ENUM_FIELD_TYPES.THEO_EY);
                cmdPcdmis.PutText(this.TheoEndPoint.Z.ToString(), ENUM_FIELD_TYPES.THEO_EZ);
            }

            if (this.MeasStartPoint != null)
            {
                cmdPcdmis.PutText(this.MeasStartPoint.X.ToString(), ENUM_FIELD_TYPES.MEAS_SX);
                cmdPcdmis.PutText(this.MeasStartPoint.Y.ToString(), ENUM_FIELD_TYPES.MEAS_SY);
                cmdPcdmis.PutText(this.MeasStartPoint.Z.ToString(), ENUM_FIELD_TYPES.MEAS_SZ);
            }
            if (this.MeasEndPoint != null)
            {
                cmdPcdmis.PutText(this.MeasEndPoint.X.ToString(), ENUM_FIELD_TYPES.MEAS_EX);
                cmdPcdmis.PutText(this.MeasEndPoint.Y.ToString(), ENUM_FIELD_TYPES.MEAS_EY);
                cmdPcdmis.PutText(this.MeasEndPoint.Z.ToString(), ENUM_FIELD_TYPES.MEAS_EZ);
            }

            if (this.TheoVector != null)
            {
                cmdPcdmis.PutText(this.TheoVector.I.ToString(), ENUM_FIELD_TYPES.THEO_I);
                cmdPcdmis.PutText(this.TheoVector.J.ToString(), ENUM_FIELD_TYPES.THEO_J);
                cmdPcdmis.PutText(this.TheoVector.K.ToString(), ENUM_FIELD_TYPES.THEO_K);
            }
            if (this.SurfaceVector != null)
            {
                cmdPcdmis.PutText(this.SurfaceVector.I.ToString(), ENUM_FIELD_TYPES.SURFVEC_I);
                cmdPcdmis.PutText(this.SurfaceVector.J.ToString(), ENUM_FIELD_TYPES.SURFVEC_J);
                cmdPcdmis.PutText(this.SurfaceVector.K.ToString(), ENUM_FIELD_TYPES.SURFVEC_K);
            }

            if (this.MeasVector != null)
            {
                cmdPcdmis.PutText(this.MeasVector.I.ToString(), ENUM_FIELD_TYPES.MEAS_I);
                cmdPcdmis.PutText(this.MeasVector.J.ToString(), ENUM_FIELD_TYPES.MEAS_J);
                cmdPcdmis.PutText(this.MeasVector.K.ToString(), ENUM_FIELD_TYPES.MEAS_K);
            }
            return true;
        }

        /// <summary>
        /// Adds a command of the OBTYPE that matches Type to partProgram.Commands, passing true as
        /// the second argument, then fills it through toPcdmisCommand. Each of the twelve enum
        /// values has its own branch; for any other Type value no command is added and null is
        /// returned.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdPcdmis = null;

            if (this.Type == ConstructedLineTypeEnum.CONST_SCAN_SEG_LINE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_SCAN_SEG_LINE, true);
            else if (this.Type == ConstructedLineTypeEnum.CONST_BFRE_LINE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_BFRE_LINE, true);
            else if (this.Type == ConstructedLineTypeEnum.CONST_BF_LINE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_BF_LINE, true);
            else if (this.Type == ConstructedLineTypeEnum.CONST_PROJ_LINE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_PROJ_LINE, true);
            else if (this.Type == ConstructedLineTypeEnum.CONST_REV_LINE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_REV_LINE, true);
            else if (this.Type == ConstructedLineTypeEnum.CONST_MID_LINE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_MID_LINE, true);
            else if (this.Type == ConstructedLineTypeEnum.CONST_CAST_LINE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_CAST_LINE, true);
            else if (this.Type == ConstructedLineTypeEnum.CONST_INT_LINE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_INT_LINE, true);
            else if (this.Type == ConstructedLineTypeEnum.CONST_OFF_LINE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_OFF_LINE, true);
            else if (this.Type == ConstructedLineTypeEnum.CONST_ALN_LINE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_ALN_LINE, true);
            else if (this.Type == ConstructedLineTypeEnum.CONST_PRTO_LINE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_PRTO_LINE, true);
            else if (this.Type == ConstructedLineTypeEnum.CONST_PLTO_LINE)
                cmdPcdmis = partProgram.Commands.Add(OBTYPE.CONST_PLTO_LINE, true);

            // The result of toPcdmisCommand is not checked; the added command is returned either
            // way.
            if (cmdPcdmis != null)
                this.toPcdmisCommand(ref cmdPcdmis);
            return cmdPcdmis;
        }
    }
}
