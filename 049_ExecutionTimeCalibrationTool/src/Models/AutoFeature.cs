/*
 * Holds the settings of an automatic feature command and moves them between this object and a
 * PCDLRN Command, field by field, through ENUM_FIELD_TYPES keys. Objects are built empty by
 * initialize, or filled by fromPcdmisCommand, which reads the base Feature part first and then
 * this class's fields. toPcdmisCommand writes the base part, then these fields, and, while
 * writeToHitsInBase is true, the per-hit data through hitsToPcdmis. BasicHitsNum must be set
 * before a read for any hits to be read. On write, BasicRowNum times BasicHitsNum must equal the
 * stored hit count. CompareTo, updateWithOffset and Clone compare, shift and deep-copy the same
 * state.
 */
using ExecutionTimeCalibrationTool.Models.Interfaces;
using ExecutionTimeCalibrationTool.Models.Strategies;
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Linq;


namespace ExecutionTimeCalibrationTool.Models
{
    public class AutoFeature : Feature
    {
        /// <summary>
        /// Created empty by initialize and by the copy constructor. fromPcdmisCommand fills it with
        /// the X, Y and Z remeasure IDs in that order, so index 0, 1 and 2 are X, Y and Z.
        /// </summary>
        private List<string> remeasFeatID;

        /// <summary>
        /// Stays NONE until a read casts the command's FIND_NOMS_TYPE toggle value into it. On
        /// write it goes back as the integer value of the enum.
        /// </summary>
        private FindNomsTypeEnum findNomsType = FindNomsTypeEnum.NONE;

        private ThicknessTypeEnum thicknessType = ThicknessTypeEnum.THICKNESS_NONE;

        private double thickness;

        /// <summary>
        /// Each flag is read as true only when its command toggle equals 2. It is written back as 2
        /// for true and 1 for false, so a read followed by a write keeps the flag.
        /// </summary>
        private bool voidDetect, graphAanlysis, locatorBmp, locatorWav;

        private string commentField = String.Empty, measStrategy = String.Empty;

        private bool displayProbeParams, displayAdvanceParams;

        /// <summary>
        /// Stays NO until read. On write it decides which of F_AUTOMOVE and F_AUTOMOVE2 get
        /// avoidanceMoveDistance.
        /// </summary>
        private MoveTypeEnum moveType = MoveTypeEnum.NO;

        /// <summary>
        /// Filled with double.TryParse, so text that cannot be parsed leaves 0 instead of throwing.
        /// </summary>
        private double avoidanceMoveDistance;

        private bool displayHits;

        private IVectorPoint targetPoint;

        private IVector reportVector;

        /// <summary>
        /// Sets how many hits fromPcdmisCommand reads from the command. It starts at 0, and the
        /// copy constructor copies it. It is never derived from the command itself.
        /// </summary>
        private int basicHitsNum;

        /// <summary>
        /// Holds one type code per hit, parallel to basicHits. The read stores 0 for a "Basic Hit"
        /// and -1 for any other type text.
        /// </summary>
        private HitsType basicHitsType;

        private BasicHits basicHits;

        /// <summary>
        /// Read from F_SPACER with double.TryParse, so text that cannot be parsed gives 0.
        /// </summary>
        private double spacer;

        private bool autoWrist;

        public ScanStrategy SelectedStrategy { get; set; }

        public List<string> RemeasFeatID
        {
            get { return remeasFeatID; }
            set { remeasFeatID = value; }
        }

        public FindNomsTypeEnum FindNomsType
        {
            get { return findNomsType; }
            set { findNomsType = value; }
        }

        public ThicknessTypeEnum ThicknessType
        {
            get { return thicknessType; }
            set { thicknessType = value; }
        }

        public Double Thickness
        {
            get { return thickness; }
            set { thickness = value; }
        }

        public bool VoidDetect
        {
            get { return voidDetect; }
            set { voidDetect = value; }
        }

        public bool GraphAanlysis
        {
            get { return graphAanlysis; }
            set { graphAanlysis = value; }
        }

        public bool LocatorBmp
        {
            get { return locatorBmp; }
            set { locatorBmp = value; }
        }

        public bool LocatorWav
        {
            get { return locatorWav; }
            set { locatorWav = value; }
        }

        public string CommentField
        {
            get { return commentField; }
            set { commentField = value; }
        }

        public string MeasStrategy
        {
            get { return measStrategy; }
            set { measStrategy = value; }
        }

        public bool DisplayProbeParams
        {
            get { return displayProbeParams; }
            set { displayProbeParams = value; }
        }

        public bool DisplayAdvanceParams
        {
            get { return displayAdvanceParams; }
            set { displayAdvanceParams = value; }
        }

        public MoveTypeEnum MoveType
        {
            get { return moveType; }
            set { moveType = value; }
        }

        public double AvoidanceMoveDistance
        {
            get { return avoidanceMoveDistance; }
            set { avoidanceMoveDistance = value; }
        }

        public bool DisplayHits
        {
            get { return displayHits; }
            set { displayHits = value; }
        }

        public IVectorPoint TargetPoint
        {
            get { return targetPoint; }
            set { targetPoint = value; }
        }

        public IVector ReportVector
        {
            get { return reportVector; }
            set { reportVector = value; }
        }

        public Int32 BasicHitsNum
        {
            get { return basicHitsNum; }
            set { basicHitsNum = value; }
        }

        /// <summary>
        /// initialize sets this to 1, so for a single row hitsToPcdmis needs exactly BasicHitsNum
        /// stored hits. With 2 rows and 4 hits per row it needs 8.
        /// </summary>
        public Int32 BasicRowNum
        {
            get; set;
        }
        public HitsType BasicHitsType
        {
            get { return basicHitsType; }
            set { basicHitsType = value; }
        }

        public BasicHits BasicHits
        {
            get { return basicHits; }
            set { basicHits = value; }
        }

        public double Spacer
        {
            get { return spacer; }
            set { spacer = value; }
        }

        public bool AutoWrist
        {
            get { return autoWrist; }
            set { autoWrist = value; }
        }
        /// <summary>
        /// The new modifier hides an inherited member of the same name. Code that holds this object
        /// through a Feature reference reaches the base member, not this property.
        /// </summary>
        public new AvoidenseMoveDirectionEnum AvoidenseMoveDirection { get; set; }
        #region 记录XYZIJK指令的表达式
        /// <summary>
        /// The theoretical and target expression strings are written by toPcdmisCommand only when
        /// they are non-empty. Nothing in fromPcdmisCommand or the copy constructor fills them, so
        /// a clone or a freshly read object has them null.
        /// </summary>
        public string TheoXExpr { get; set; }
        public string TheoYExpr { get; set; }
        public string TheoZExpr { get; set; }
        public string TheoIExpr { get; set; }
        public string TheoJExpr { get; set; }
        public string TheoKExpr { get; set; }

        public string TargetXExpr { get; set; }
        public string TargetYExpr { get; set; }
        public string TargetZExpr { get; set; }
        public string TargetIExpr { get; set; }
        public string TargetJExpr { get; set; }
        public string TargetKExpr { get; set; }
        #endregion
        /// <summary>
        /// Gates the call to hitsToPcdmis at the end of toPcdmisCommand. Setting it to false writes
        /// every other field but leaves the command's per-hit fields as they were. A new object,
        /// including a clone, starts with true.
        /// </summary>
        public bool writeToHitsInBase = true;
        /// <summary>
        /// initialize runs after the base constructor, so the ID list, target point, report vector
        /// and both hit lists are never null on a new object.
        /// </summary>
        public AutoFeature()
            : base()
        {
            initialize();
        }
        /// <summary>
        /// The result of fromPcdmisCommand is ignored here. If the read fails partway, the object
        /// keeps the defaults from initialize plus whatever fields were set before the failure.
        /// </summary>
        public AutoFeature(Command cmdPcdmis)
            : this()
        {
            fromPcdmisCommand(cmdPcdmis);
        }
        /// <summary>
        /// Makes a deep copy: the ID list is rebuilt, and the target point, report vector and both
        /// hit lists are cloned. Edits to the copy do not reach the source. The expression strings
        /// and SelectedStrategy are not copied.
        /// </summary>
        public AutoFeature(AutoFeature inputFeature)
            : base(inputFeature)
        {
            remeasFeatID = new List<string>();
            foreach (string str in inputFeature.RemeasFeatID)
            {
                this.remeasFeatID.Add(str);
            }
            this.findNomsType = inputFeature.FindNomsType;
            this.thicknessType = inputFeature.ThicknessType;
            this.thickness = inputFeature.Thickness;
            this.voidDetect = inputFeature.VoidDetect;
            this.graphAanlysis = inputFeature.GraphAanlysis;
            this.locatorBmp = inputFeature.LocatorBmp;
            this.locatorWav = inputFeature.LocatorWav;
            this.commentField = inputFeature.CommentField;
            this.measStrategy = inputFeature.MeasStrategy;
            this.displayProbeParams = inputFeature.DisplayProbeParams;
            this.displayAdvanceParams = inputFeature.DisplayAdvanceParams;
            this.moveType = inputFeature.MoveType;
            this.avoidanceMoveDistance = inputFeature.AvoidanceMoveDistance;
            this.AvoidenseMoveDirection = inputFeature.AvoidenseMoveDirection;
            this.displayHits = inputFeature.DisplayHits;
            if (inputFeature.TargetPoint != null)
            {
                this.targetPoint = (inputFeature.TargetPoint as VectorPoint).Clone() as VectorPoint;
            }
            if (inputFeature.ReportVector != null)
            {
                this.reportVector = (inputFeature.ReportVector as Vector).Clone() as Vector;
            }
            this.basicHitsNum = inputFeature.BasicHitsNum;
            this.BasicRowNum = inputFeature.BasicRowNum;
            this.basicHitsType = inputFeature.BasicHitsType.Clone() as HitsType;
            this.basicHits = inputFeature.BasicHits.Clone() as BasicHits;
            this.spacer = inputFeature.Spacer;
            this.autoWrist = inputFeature.AutoWrist;
        }
        /// <summary>
        /// Gives every reference field a non-null empty value. The read, write and offset code
        /// index into these objects without creating them.
        /// </summary>
        private void initialize()
        {
            remeasFeatID = new List<string>();
            targetPoint = new VectorPoint();
            reportVector = new Vector();
            basicHitsType = new HitsType();
            basicHits = new BasicHits();
            BasicRowNum = 1;
        }
        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            try
            {
                if (!base.fromPcdmisCommand(cmdPcdmis))
                {
                    return false;
                }
                // An empty TARG_X means the command has no target. TargetPoint then keeps its
                // earlier value, which is the empty VectorPoint from initialize on a new object.
                if (cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_X) != string.Empty)
                {
                    // Cartesian features read X, Y and Z. Any other coordinate type reads R, A and
                    // H into the same three point slots. I, J and K are read the same way in both
                    // cases.
                    if (this.CoordinateType == CoordinateTypeEnum.CARTESIAN)
                        TargetPoint = new VectorPoint(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_X)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_Y)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_Z)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_I)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_J)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_K)));
                    else
                        TargetPoint = new VectorPoint(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_R)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_A)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_H)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_I)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_J)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_K)));

                }
                // The report vector is replaced only when REPORTVEC_I has text. Otherwise it keeps
                // its earlier value.
                if (cmdPcdmis.GetText(ENUM_FIELD_TYPES.REPORTVEC_I) != string.Empty)
                {
                    ReportVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.REPORTVEC_I)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.REPORTVEC_J)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.REPORTVEC_K)));
                }
                // Reads as many hits as BasicHitsNum holds at this point. A freshly constructed
                // object has 0, so no hits are read unless the count was set earlier. The lists
                // are cleared first, so reading the same object twice does not double them.
                this.BasicHitsType.Clear();
                this.BasicHits.Clear();
                for (int i = 0; i < BasicHitsNum; i++)
                {
                    // Command hit fields are indexed from 1, so list entry i maps to field index i
                    // + 1. For example, with BasicHitsNum 3 the read uses field indices 1, 2 and
                    // 3.
                    string hitType = cmdPcdmis.GetText(ENUM_FIELD_TYPES.HIT_TYPE, i + 1);
                    this.BasicHitsType.Add(hitType.Equals("Basic Hit") ? 0 : -1);
                    // The measured direction is not read from the command. Every measured hit gets
                    // a 0, 0, 0 vector, while its point comes from MEAS_X, MEAS_Y and MEAS_Z.
                    BasicHits.Add(new BasicHit(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_X, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_Y, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_Z, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_I, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_J, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_K, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_X, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_Y, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_Z, i + 1)), 0.0, 0.0, 0.0));
                }
                // These IDs replace the earlier ones, so a second read leaves three entries.
                RemeasFeatID.Clear();
                RemeasFeatID.Add(cmdPcdmis.GetText(ENUM_FIELD_TYPES.RMEASFEATIDX));
                RemeasFeatID.Add(cmdPcdmis.GetText(ENUM_FIELD_TYPES.RMEASFEATIDY));
                RemeasFeatID.Add(cmdPcdmis.GetText(ENUM_FIELD_TYPES.RMEASFEATIDZ));
                // These casts take the raw toggle integers as enum values, with no range check. A
                // value outside the enum's members is kept as that number.
                FindNomsType = (FindNomsTypeEnum)cmdPcdmis[ENUM_FIELD_TYPES.FIND_NOMS_TYPE];
                ThicknessType = (ThicknessTypeEnum)cmdPcdmis[ENUM_FIELD_TYPES.THICKNESS_TYPE];
                Thickness = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_THICKNESS));
                VoidDetect = cmdPcdmis[ENUM_FIELD_TYPES.VOID_DETECT] == 2;
                GraphAanlysis = cmdPcdmis[ENUM_FIELD_TYPES.GRAPH_ANALYSIS] == 2;
                LocatorBmp = cmdPcdmis[ENUM_FIELD_TYPES.LOCATOR_BMP] == 2;
                LocatorWav = cmdPcdmis[ENUM_FIELD_TYPES.LOCATOR_WAV] == 2;
                CommentField = cmdPcdmis.GetText(ENUM_FIELD_TYPES.COMMENT_FIELD);
                MeasStrategy = cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY);
                DisplayProbeParams = cmdPcdmis[ENUM_FIELD_TYPES.DISPLAY_PROBE_PARAMETERS] == 2;
                DisplayAdvanceParams = cmdPcdmis[ENUM_FIELD_TYPES.DISPLAY_ADVANCED_PARAMETERS] == 2;
                int mt = cmdPcdmis[ENUM_FIELD_TYPES.MOVE_TYPE];
                this.MoveType = (MoveTypeEnum)(mt == 0 ? 1 : mt);
                double.TryParse(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_AUTOMOVE), out avoidanceMoveDistance);

                this.MoveType = (MoveTypeEnum)cmdPcdmis[ENUM_FIELD_TYPES.MOVE_TYPE];

                if (this.MoveType == MoveTypeEnum.NO)
                {
                    moveType = MoveTypeEnum.NO;
                }
                // The distance text comes from F_AUTOMOVE2 when the move type is AFTER, and from
                // F_AUTOMOVE for every other type. This is the mirror of what toPcdmisCommand
                // writes for BEFORE and AFTER.
                double.TryParse(cmdPcdmis.GetText(this.MoveType == MoveTypeEnum.AFTER ? ENUM_FIELD_TYPES.F_AUTOMOVE2 : ENUM_FIELD_TYPES.F_AUTOMOVE), out avoidanceMoveDistance);

                int ii = 0;
                // ii starts at 0 and TryParse also gives 0 on unparsable text. A missing or bad
                // DIRECTION_TYPE therefore becomes enum value 0.
                int.TryParse(cmdPcdmis.GetText(ENUM_FIELD_TYPES.DIRECTION_TYPE), out ii);
                AvoidenseMoveDirection = (AvoidenseMoveDirectionEnum)ii;
                DisplayHits = cmdPcdmis[ENUM_FIELD_TYPES.DISPLAY_HITS] == 2;
                double.TryParse(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_SPACER), out spacer);
                double.TryParse(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_SPACER), out spacer);
                AutoWrist = cmdPcdmis[ENUM_FIELD_TYPES.AUTO_PH9] == 2;
            }
            catch (Exception ex)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// The base class writes its part first. This class's fields are written only when that
        /// call reports success. Any exception during writing makes the method return false, and
        /// the command may then hold part of the new values.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            try
            {
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    cmdPcdmis.PutText(this.ID, ENUM_FIELD_TYPES.ID);

                    #region 由于RMEASFEATIDZ有时返回值为0:0:0 对于这种情况做特殊处理，下面的代码回退到可工作状态
                    if (this.RemeasFeatID.Count > 1)
                        cmdPcdmis.PutText(RemeasFeatID[0], ENUM_FIELD_TYPES.RMEASFEATIDX);
                    if (this.RemeasFeatID.Count > 2)
                        cmdPcdmis.PutText(RemeasFeatID[1], ENUM_FIELD_TYPES.RMEASFEATIDY);
                    if (this.RemeasFeatID.Count > 3)
                        cmdPcdmis.PutText(RemeasFeatID[2], ENUM_FIELD_TYPES.RMEASFEATIDZ);
                    #endregion
                    // Enums are written as their integer value and booleans as toggle 2 or 1.
                    // These are the same encodings fromPcdmisCommand decodes, so a read-then-write
                    // round trip keeps the values.
                    cmdPcdmis.SetToggleString((int)FindNomsType, ENUM_FIELD_TYPES.FIND_NOMS_TYPE);
                    cmdPcdmis.SetToggleString((int)ThicknessType,ENUM_FIELD_TYPES.THICKNESS_TYPE);
                    cmdPcdmis.PutText(Thickness.ToString(), ENUM_FIELD_TYPES.F_THICKNESS);
                    cmdPcdmis.SetToggleString(VoidDetect ? 2 : 1, ENUM_FIELD_TYPES.VOID_DETECT);
                    cmdPcdmis.SetToggleString(GraphAanlysis ? 2 : 1, ENUM_FIELD_TYPES.GRAPH_ANALYSIS);
                    cmdPcdmis.SetToggleString(LocatorBmp ? 2 : 1, ENUM_FIELD_TYPES.LOCATOR_BMP);
                    cmdPcdmis.SetToggleString(LocatorWav ? 2 : 1, ENUM_FIELD_TYPES.LOCATOR_WAV);
                    cmdPcdmis.PutText(CommentField, ENUM_FIELD_TYPES.COMMENT_FIELD);
                    cmdPcdmis.PutText(MeasStrategy, ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY);
                    cmdPcdmis.SetToggleString(DisplayProbeParams ? 2 : 1, ENUM_FIELD_TYPES.DISPLAY_PROBE_PARAMETERS);
                    cmdPcdmis.SetToggleString(DisplayAdvanceParams ? 2 : 1, ENUM_FIELD_TYPES.DISPLAY_ADVANCED_PARAMETERS);
                    cmdPcdmis.SetToggleString((int)MoveType, ENUM_FIELD_TYPES.MOVE_TYPE);

                    // BEFORE writes the distance to F_AUTOMOVE, AFTER to F_AUTOMOVE2, and BOTH to
                    // both fields with the same value. NO, or any other value, writes neither
                    // field, and the command keeps its earlier distances.
                    if (moveType == MoveTypeEnum.BEFORE)
                    {
                        cmdPcdmis.PutText(AvoidanceMoveDistance.ToString(), ENUM_FIELD_TYPES.F_AUTOMOVE);
                    }
                    else if (moveType == MoveTypeEnum.AFTER)
                    {
                        cmdPcdmis.PutText(AvoidanceMoveDistance.ToString(), ENUM_FIELD_TYPES.F_AUTOMOVE2);
                    }
                    else if (moveType == MoveTypeEnum.BOTH)
                    {
                        cmdPcdmis.PutText(AvoidanceMoveDistance.ToString(), ENUM_FIELD_TYPES.F_AUTOMOVE);
                        cmdPcdmis.PutText(AvoidanceMoveDistance.ToString(), ENUM_FIELD_TYPES.F_AUTOMOVE2);
                    }

                    // The direction goes out as the enum's integer in text form, the format read
                    // back with int.TryParse.
                    cmdPcdmis.PutText(((int)AvoidenseMoveDirection).ToString(), ENUM_FIELD_TYPES.DIRECTION_TYPE);
                    cmdPcdmis.SetToggleString(DisplayHits ? 2 : 1, ENUM_FIELD_TYPES.DISPLAY_HITS);
                    cmdPcdmis.PutText(Spacer.ToString(), ENUM_FIELD_TYPES.F_SPACER);
                    cmdPcdmis.SetToggleString(AutoWrist ? 2 : 1, ENUM_FIELD_TYPES.AUTO_PH9);
                    //设置XYZIJK的表达式
                    if (!string.IsNullOrEmpty(TheoXExpr))
                    {
                        cmdPcdmis.SetExpression(TheoXExpr, ENUM_FIELD_TYPES.THEO_X);
                    }
                    if (!string.IsNullOrEmpty(TheoYExpr))
                    {
                        cmdPcdmis.SetExpression(TheoYExpr, ENUM_FIELD_TYPES.THEO_Y);
                    }
                    if (!string.IsNullOrEmpty(TheoZExpr))
                    {
                        cmdPcdmis.SetExpression(TheoZExpr, ENUM_FIELD_TYPES.THEO_Z);
                    }
                    if (!string.IsNullOrEmpty(TheoIExpr))
                    {
                        cmdPcdmis.SetExpression(TheoIExpr, ENUM_FIELD_TYPES.THEO_I);
                    }
                    if (!string.IsNullOrEmpty(TheoJExpr))
                    {
                        cmdPcdmis.SetExpression(TheoJExpr, ENUM_FIELD_TYPES.THEO_J);
                    }
                    if (!string.IsNullOrEmpty(TheoKExpr))
                    {
                        cmdPcdmis.SetExpression(TheoKExpr, ENUM_FIELD_TYPES.THEO_K);
                    }
                    if (!string.IsNullOrEmpty(TargetXExpr))
                    {
                        cmdPcdmis.SetExpression(TargetXExpr, ENUM_FIELD_TYPES.TARG_X);
                    }
                    if (!string.IsNullOrEmpty(TargetYExpr))
                    {
                        cmdPcdmis.SetExpression(TargetYExpr, ENUM_FIELD_TYPES.TARG_Y);
                    }
                    if (!string.IsNullOrEmpty(TargetZExpr))
                    {
                        cmdPcdmis.SetExpression(TargetZExpr, ENUM_FIELD_TYPES.TARG_Z);
                    }
                    if (!string.IsNullOrEmpty(TargetIExpr))
                    {
                        cmdPcdmis.SetExpression(TargetIExpr, ENUM_FIELD_TYPES.TARG_I);
                    }
                    if (!string.IsNullOrEmpty(TargetJExpr))
                    {
                        cmdPcdmis.SetExpression(TargetJExpr, ENUM_FIELD_TYPES.TARG_J);
                    }
                    if (!string.IsNullOrEmpty(TargetKExpr))
                    {
                        cmdPcdmis.SetExpression(TargetKExpr, ENUM_FIELD_TYPES.TARG_K);
                    }
                    // The target is written after the target expressions, with the same field
                    // choice as the read. Cartesian features use X, Y and Z; others put the
                    // point's X, Y and Z into R, A and H.
                    if (TargetPoint != null)
                    {
                        if (this.CoordinateType == CoordinateTypeEnum.CARTESIAN)
                        {
                            cmdPcdmis.PutText(TargetPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.TARG_I);
                            cmdPcdmis.PutText(TargetPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.TARG_J);
                            cmdPcdmis.PutText(TargetPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.TARG_K);
                            cmdPcdmis.PutText(TargetPoint.Point.X.ToString(), ENUM_FIELD_TYPES.TARG_X);
                            cmdPcdmis.PutText(TargetPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.TARG_Y);
                            cmdPcdmis.PutText(TargetPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.TARG_Z);
                        }
                        else
                        {
                            cmdPcdmis.PutText(TargetPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.TARG_I);
                            cmdPcdmis.PutText(TargetPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.TARG_J);
                            cmdPcdmis.PutText(TargetPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.TARG_K);
                            cmdPcdmis.PutText(TargetPoint.Point.X.ToString(), ENUM_FIELD_TYPES.TARG_R);
                            cmdPcdmis.PutText(TargetPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.TARG_A);
                            cmdPcdmis.PutText(TargetPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.TARG_H);
                        }
                    }
                    cmdPcdmis.PutText(ReportVector.I.ToString(), ENUM_FIELD_TYPES.REPORTVEC_I);
                    cmdPcdmis.PutText(ReportVector.J.ToString(), ENUM_FIELD_TYPES.REPORTVEC_J);
                    cmdPcdmis.PutText(ReportVector.K.ToString(), ENUM_FIELD_TYPES.REPORTVEC_K);
                    var featureCommand = cmdPcdmis.FeatureCommand;
                    // Hits are written last, after all per-feature fields.
                    if (writeToHitsInBase)
                        hitsToPcdmis(ref cmdPcdmis);
                }
            }
            catch (Exception ex)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Writes hit type, theoretical point and vector, and measured point for every stored hit
        /// at field index i + 1. Measured vectors are not written. If the row count times the hits
        /// per row differs from the stored count, no hit field is written at all. For example, 1
        /// row, 5 hits and 4 stored entries writes nothing.
        /// </summary>
        public void hitsToPcdmis(ref Command cmdPcdmis)
        {
            if (this.BasicRowNum * this.BasicHitsNum == this.BasicHits.Count)
            {
                for (int i = 0; i < BasicHits.Count; i++)
                {
                    // The type code is cast to int: 0 for a basic hit and -1 otherwise, as stored
                    // by the read.
                    cmdPcdmis.SetToggleString((int)BasicHitsType[i], ENUM_FIELD_TYPES.HIT_TYPE, i + 1);
                    cmdPcdmis.PutText(this.BasicHits[i].TheoHit.Point.X.ToString(), ENUM_FIELD_TYPES.THEO_X, i + 1);
                    cmdPcdmis.PutText(this.BasicHits[i].TheoHit.Point.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y, i + 1);
                    cmdPcdmis.PutText(this.BasicHits[i].TheoHit.Point.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z, i + 1);
                    cmdPcdmis.PutText(this.BasicHits[i].TheoHit.Vector.I.ToString(), ENUM_FIELD_TYPES.THEO_I, i + 1);
                    cmdPcdmis.PutText(this.BasicHits[i].TheoHit.Vector.J.ToString(), ENUM_FIELD_TYPES.THEO_J, i + 1);
                    cmdPcdmis.PutText(this.BasicHits[i].TheoHit.Vector.K.ToString(), ENUM_FIELD_TYPES.THEO_K, i + 1);
                    cmdPcdmis.PutText(this.BasicHits[i].MeasHit.Point.X.ToString(), ENUM_FIELD_TYPES.MEAS_X, i + 1);
                    cmdPcdmis.PutText(this.BasicHits[i].MeasHit.Point.Y.ToString(), ENUM_FIELD_TYPES.MEAS_Y, i + 1);
                    cmdPcdmis.PutText(this.BasicHits[i].MeasHit.Point.Z.ToString(), ENUM_FIELD_TYPES.MEAS_Z, i + 1);
                }
            }
        }

        /// <summary>
        /// Works as an equality test, not an ordering. It returns 0 only when every compared field
        /// matches and -1 in every other case, including any object that is not an AutoFeature, so
        /// it never returns a positive value. AutoWrist, BasicHitsNum, BasicRowNum,
        /// AvoidenseMoveDirection, the expression strings and SelectedStrategy are not compared.
        /// </summary>
        public override Int32 CompareTo(Object obj)
        {            
            if (obj is AutoFeature)
            {
                AutoFeature inputFeature = obj as AutoFeature;
                if (this.CoordinateType != inputFeature.CoordinateType)
                    return -1;
                // Point, hit and report-vector checks run only when this object's value is
                // non-null. The other object's value is passed on as is.
                if (TheoPoint != null)
                {
                    if ((TheoPoint as VectorPoint).CompareTo(inputFeature.TheoPoint) != 0)
                    {
                        return -1;
                    }
                }
                // The remeasure IDs must match in count, order and text. For example, X, Y, Z
                // against X, Z, Y is a mismatch.
                if (!remeasFeatID.SequenceEqual(inputFeature.remeasFeatID)) return -1;
                if (findNomsType != inputFeature.FindNomsType) return -1;
                if (thicknessType != inputFeature.ThicknessType) return -1;
                // Doubles count as equal within 1e-05. For example, thickness 2.000004 against 2.0
                // passes, and 2.0001 against 2.0 fails.
                if (Math.Abs(thickness - inputFeature.Thickness) > 1e-05) return -1;
                if (voidDetect != inputFeature.VoidDetect) return -1;
                if (graphAanlysis != inputFeature.GraphAanlysis) return -1;
                if (locatorBmp != inputFeature.LocatorBmp) return -1;
                if (locatorWav != inputFeature.LocatorWav) return -1;
                if (commentField != inputFeature.CommentField) return -1;
                if (measStrategy != inputFeature.MeasStrategy) return -1;
                if (displayProbeParams != inputFeature.DisplayProbeParams) return -1;
                if (displayAdvanceParams != inputFeature.DisplayAdvanceParams) return -1;

                if (moveType != inputFeature.MoveType) return -1; if (Math.Abs(avoidanceMoveDistance - inputFeature.AvoidanceMoveDistance) > 1e-05) return -1;

                if (displayHits != inputFeature.DisplayHits) return -1;
                if (TargetPoint != null)
                {
                    if ((TargetPoint as VectorPoint).CompareTo(inputFeature.TargetPoint) != 0)
                    {
                        return -1;
                    }
                }
                if (reportVector != null)
                {
                    // Passes 0.5 to the vector comparison as its second argument, while the target
                    // and theoretical points use the one-argument form.
                    if ((reportVector as Vector).CompareTo(inputFeature.ReportVector, 0.5) != 0)
                    {
                        return -1;
                    }
                }
                if ((BasicHitsType != null) && (BasicHitsType.CompareTo(inputFeature.BasicHitsType) != 0)) return -1;
                if ((this.BasicHits != null) && (this.BasicHits.CompareTo(inputFeature.BasicHits) != 0)) return -1;
                if (Math.Abs(Spacer - inputFeature.Spacer) > 1e-05) return -1;
                return 0;
            }
            else
                return -1;
        }

        /// <summary>
        /// Translates only positions. The theoretical point, target point, and the theoretical and
        /// measured point of every hit each gain x, y and z, and all vectors stay as they are. For
        /// example, offset 1, 0, -2 moves a target at 10, 5, 3 to 11, 5, 1.
        /// </summary>
        public virtual void updateWithOffset(double x, double y, double z)
        {
            if (TheoPoint != null)
            {
                TheoPoint.Point.X += x;
                TheoPoint.Point.Y += y;
                TheoPoint.Point.Z += z;
            }
            if (TargetPoint != null)
            {
                TargetPoint.Point.X += x;
                TargetPoint.Point.Y += y;
                TargetPoint.Point.Z += z;
            }
            if (this.basicHits != null)
            {
                for (int i = 0; i < this.basicHits.Count; i++)
                {
                    this.basicHits[i].TheoHit.Point.X += x;
                    this.basicHits[i].TheoHit.Point.Y += y;
                    this.basicHits[i].TheoHit.Point.Z += z;
                    this.basicHits[i].MeasHit.Point.X += x;
                    this.basicHits[i].MeasHit.Point.Y += y;
                    this.basicHits[i].MeasHit.Point.Z += z;
                }
            }
        }
        /// <summary>
        /// Returns a deep copy built by the copy constructor. Its writeToHitsInBase is true
        /// whatever the source holds.
        /// </summary>
        public override Object Clone()
        {
            return new AutoFeature(this);
        }

    }
}
