/*
 * Holds the settings of one auto feature command from the PC-DMIS automation library (PCDLRN) and
 * moves them between a live Command and plain properties. fromPcdmisCommand reads the shared base
 * fields first, then the target point, report vector, basic hits, remeasure IDs and option
 * toggles. toPcdmisCommand writes them back in a similar order and, when writeToHitsInBase is set,
 * hands the hits to hitsToPcdmis. Boolean options travel as toggles where 2 means on and 1 means
 * off. CompareTo tests field-by-field equality with a small tolerance on doubles, updateWithOffset
 * shifts every stored point by a translation, and Clone builds a copy through the copy
 * constructor.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PcdmisAutomationHelper.AdaptiveStrategies;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    //For AutoFeatures ConTemp
    public class AutoFeature : Feature
    {
        #region Vars
        public ScanStrategy SelectedStrategy { get; set; }
        /// <summary>
        /// Remeasure feature IDs in X, Y, Z order; toPcdmisCommand reads entries 0, 1 and 2, so it
        /// needs at least three of them.
        /// </summary>
        private List<string> remeasFeatID;
        private FindNomsTypeEnum findNomsType = FindNomsTypeEnum.NONE;
        private ThicknessTypeEnum thicknessType = ThicknessTypeEnum.THICKNESS_NONE;
        private double thickness;
        private bool voidDetect;
        private bool graphAanlysis;
        private bool locatorBmp;
        private bool locatorWav;
        /// <summary>
        /// Both text fields start as empty strings rather than null, so a fresh object gives
        /// CompareTo and toPcdmisCommand a string to work with.
        /// </summary>
        private string commentField = string.Empty;
        private string measStrategy = string.Empty;
        private bool displayProbeParams;
        private bool displayAdvanceParams;
        /// <summary>
        /// Defaults to NO, under which toPcdmisCommand writes no avoidance distance at all.
        /// </summary>
        private MoveTypeEnum moveType = MoveTypeEnum.NO;
        
        /// <summary>
        /// One distance serves both directions: it is read from the before or the after field
        /// depending on the move type, and written to one or both of them.
        /// </summary>
        private double avoidanceMoveDistance;
        private bool displayHits;
        /// <summary>
        /// For Cartesian features Point holds X, Y, Z; otherwise it holds R, A, H in those same
        /// slots. The Vector part holds I, J, K.
        /// </summary>
        private IVectorPoint targetPoint;
        private IVector reportVector;
        /// <summary>
        /// Hits per row; together with BasicRowNum it fixes how many hit entries hitsToPcdmis
        /// expects.
        /// </summary>
        private int basicHitsNum;
        private HitsType basicHitsType;
        private BasicHits basicHits;
        private double spacer;
        private bool autoWrist;
        #endregion

        /// <summary>
        /// Starts with new, empty remeasure and hit lists, a new target point and report vector,
        /// and one row.
        /// </summary>
        public AutoFeature()
        {
            initialize();
        }
        public AutoFeature(Command cmdPcdmis)
        {
            // initialize runs first so the lists and vectors exist before fromPcdmisCommand clears
            // and fills them. The bool it returns is not checked, so a failed read leaves whatever
            // fields were set up to that point.
            initialize();
            fromPcdmisCommand(cmdPcdmis);
        }
        /// <summary>
        /// The remeasure IDs, target point, report vector and hit lists are copied instead of
        /// shared, so editing the clone does not change the source. BasicRowNum is copied;
        /// writeToHitsInBase and the theoretical expressions are not copied.
        /// </summary>
        public AutoFeature(AutoFeature inputFeature) : base(inputFeature)
        {
            // SelectedStrategy is not copied either; it starts null in the copy.
            this.remeasFeatID = new List<string>();
            foreach (string item in inputFeature.RemeasFeatID)
            {
                this.remeasFeatID.Add(item);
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

            // This constructor does not call initialize, so a null target point or report vector
            // in the source stays null in the copy instead of becoming a new empty one.
            if (inputFeature.TargetPoint != null)
                this.targetPoint = (inputFeature.TargetPoint as VectorPoint).Clone() as VectorPoint;
            if (inputFeature.ReportVector != null)
                this.reportVector = (inputFeature.ReportVector as Vector).Clone() as Vector;

            this.basicHitsNum = inputFeature.BasicHitsNum;
            this.BasicRowNum = inputFeature.BasicRowNum;
            // Both hit lists are cloned with no null test, so the source must hold both of them.
            this.basicHitsType = inputFeature.BasicHitsType.Clone() as HitsType;
            this.basicHits = inputFeature.BasicHits.Clone() as BasicHits;
            this.spacer = inputFeature.Spacer;
            this.autoWrist = inputFeature.AutoWrist;
        }
        /// <summary>
        /// Gives every list and vector an instance, so the read and write methods can call Clear,
        /// Add and member access on a fresh object without null tests.
        /// </summary>
        private void initialize()
        {
            this.remeasFeatID = new List<string>();
            this.targetPoint = new VectorPoint();
            this.reportVector = new Vector();
            this.basicHitsType = new HitsType();
            this.basicHits = new BasicHits();

            // With BasicHitsNum still zero, 1 × 0 equals the empty hit list's count, so
            // hitsToPcdmis passes its check and writes nothing.
            BasicRowNum = 1;
        }

        #region Enums
        /// <summary>
        /// The setter stores the caller's list itself, so later changes to that list show up here.
        /// </summary>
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
            get {return thicknessType;}
            set {thicknessType = value;}
        }
        public double Thickness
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
        public int BasicHitsNum
        {
           get{ return basicHitsNum; }
            set { basicHitsNum = value; }
        }
        public int BasicRowNum { get; set; }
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
        public AvoidenseMoveDirectionEnum AvoidenseMoveDirection { get; set; }
        public bool AutoWrist
        {
            get { return autoWrist; }
            set { autoWrist = value; }
        }
        /// <summary>
        /// Optional theoretical expressions; toPcdmisCommand sets each one on the matching THEO
        /// field at index 0 only when it is not null or empty.
        /// </summary>
        public string TheoXExpr { get; set; }
        public string TheoYExpr { get; set; }
        public string TheoZExpr { get; set; }
        #endregion 

        /// <summary>
        /// When false, toPcdmisCommand skips hitsToPcdmis and leaves the command's hit fields as
        /// they were, so a caller can write the hits itself.
        /// </summary>
        public bool writeToHitsInBase = true;

        #region Basic I/O with Interfaces
        /// <summary>
        /// Returns false when the base read fails or any conversion throws. Properties assigned
        /// before the failure keep their new values.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            try
            {
                // The base read goes first, and nothing in this class is read when it fails.
                if (!base.fromPcdmisCommand(cmdPcdmis))
                    return false;

                if (cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_X, 0) != string.Empty) //NonInterfaces won't have Targ info.
                {
                    // toPcdmisCommand uses the same CoordinateType test to choose its fields, so
                    // R, A and H go into the Point's X, Y and Z slots and come back out to R, A
                    // and H.
                    if (this.CoordinateType == CoordinateTypeEnum.CARTESIAN)
                    {
                        this.TargetPoint = new VectorPoint(
                        //X,Y,Z
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_X, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_Y, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_Z, 0)),
                                        //I,J,K
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_I, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_J, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_K, 0)));
                    }
                    else
                    {
                        this.TargetPoint = new VectorPoint(
                            //X,Y,Z
                            Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_R, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_A, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_H, 0)),
                                            //I,J,K
                            Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_I, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_J, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_K, 0)));
                    }
                }
                // When the field is empty the report vector keeps its earlier value, which on a
                // fresh object is the one made by initialize.
                if (cmdPcdmis.GetText(ENUM_FIELD_TYPES.REPORTVEC_I, 0) != string.Empty) //NonInterfaces won't have ReportVec info.
                    this.ReportVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.REPORTVEC_I, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.REPORTVEC_J, 0)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.REPORTVEC_K, 0)));


                // BasicHitsNum is never read from the command in this method, so this loop runs
                // only as often as the value already held. It is zero for a fresh object unless
                // the base read sets it. The lists are cleared first, so reading twice into the
                // same object does not double them.
                this.BasicHitsType.Clear();
                this.BasicHits.Clear();
                for (int i = 0; i < this.BasicHitsNum; i++)
                {
                    // Hit fields on the command are 1-based, so hit i is read at index i + 1.
                    this.BasicHitsType.Add(cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.HIT_TYPE, i + 1));
                    // Measured I, J, K are passed as 0, so after a read every measured vector is
                    // zero.
                    this.BasicHits.Add(new BasicHit(        //Theo X,Y,Z
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_X, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_Y, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_Z, i + 1)),
                                        //Theo I,J,K
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_I, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_J, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_K, i + 1)),
                                        //Meas X,Y,Z
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_X, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_Y, i + 1)), Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_Z, i + 1)),
                                        //Meas I,J,K
                        0, 0, 0));
                }

                // The three remeasure IDs are read in X, Y, Z order, and toPcdmisCommand reads
                // them back by index 0, 1 and 2. The list is cleared first, so it holds three.
                RemeasFeatID.Clear();
                RemeasFeatID.Add(cmdPcdmis.GetText(ENUM_FIELD_TYPES.RMEASFEATIDX,0));
                RemeasFeatID.Add(cmdPcdmis.GetText(ENUM_FIELD_TYPES.RMEASFEATIDY,0));
                RemeasFeatID.Add(cmdPcdmis.GetText(ENUM_FIELD_TYPES.RMEASFEATIDZ,0));

                // Toggle numbers are cast straight to the enums and cast back to int on write, so
                // each enum value must equal its toggle number.
                this.FindNomsType = (FindNomsTypeEnum)cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.FIND_NOMS_TYPE, 0);
                this.ThicknessType = (ThicknessTypeEnum)cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.THICKNESS_TYPE, 0);
                this.Thickness = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_THICKNESS, 0));
                // Only toggle value 2 counts as on; 1, 0 or any other value reads as off, which
                // matches the 2/1 pair that toPcdmisCommand writes.
                this.VoidDetect = cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.VOID_DETECT, 0) == 2;
                this.GraphAanlysis = cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.GRAPH_ANALYSIS, 0) == 2;
                this.LocatorBmp = cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.LOCATOR_BMP, 0) == 2;
                this.LocatorWav = cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.LOCATOR_WAV, 0) == 2;
                this.CommentField = cmdPcdmis.GetText(ENUM_FIELD_TYPES.COMMENT_FIELD, 0);
                this.MeasStrategy = cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0);
                this.DisplayProbeParams = cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.DISPLAY_PROBE_PARAMETERS, 0) == 2;
                this.DisplayAdvanceParams = cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.DISPLAY_ADVANCED_PARAMETERS, 0) == 2;
                var tmptime = cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.MOVE_TYPE, 0);
                this.MoveType = (MoveTypeEnum)(tmptime == 0 ? 1 : tmptime);
                double.TryParse(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_AUTOMOVE, 0), out avoidanceMoveDistance);
                this.MoveType = (MoveTypeEnum)cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.MOVE_TYPE, 0);
                if (MoveType == MoveTypeEnum.NO)
                    moveType = MoveTypeEnum.NO; //just incase its null?
                // The distance comes from the after field only for AFTER and from the before field
                // otherwise. This matches toPcdmisCommand, which writes BEFORE to the before
                // field, AFTER to the after field and BOTH to each, so the before field gives the
                // value back for BOTH.
                double.TryParse(cmdPcdmis.GetText(this.MoveType == MoveTypeEnum.AFTER ? ENUM_FIELD_TYPES.F_AUTOMOVE2 : ENUM_FIELD_TYPES.F_AUTOMOVE, 0), out avoidanceMoveDistance);
                int avoidIntTmp = 0;
                // Direction is stored as integer text. For example "3" gives direction value 3,
                // while text that does not parse leaves 0 and picks the enum value 0.
                int.TryParse(cmdPcdmis.GetText(ENUM_FIELD_TYPES.DIRECTION_TYPE, 0), out avoidIntTmp);
                AvoidenseMoveDirection = (AvoidenseMoveDirectionEnum)avoidIntTmp;
                this.DisplayHits = cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.DISPLAY_HITS, 0) == 2;
                // On unparsable text TryParse sets spacer to 0 rather than failing the read.
                double.TryParse(cmdPcdmis.GetText(ENUM_FIELD_TYPES.F_SPACER, 0), out spacer);
                this.AutoWrist = cmdPcdmis.GetToggleValue(ENUM_FIELD_TYPES.AUTO_PH9, 0) == 2;
            }
            catch (Exception)
            {
                return false;
            }

            return true;

        }
        /// <summary>
        /// Fields are written only when the base write succeeds; if it returns false, this method
        /// returns false. Any exception gives false, and fields written before the exception
        /// stay written to the command.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            try
            {
                // These fields are written only after the base write succeeds.
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    //overwrite pattern ID following by resort it.
                    cmdPcdmis.PutText(this.ID, ENUM_FIELD_TYPES.ID, 0);

                    // Indexes 0, 1 and 2 need three entries. A fresh object's empty list throws
                    // here, which the catch turns into false after the ID has already been put.
                    cmdPcdmis.PutText(this.RemeasFeatID[0], ENUM_FIELD_TYPES.RMEASFEATIDX, 0);
                    cmdPcdmis.PutText(this.RemeasFeatID[1], ENUM_FIELD_TYPES.RMEASFEATIDY, 0);
                    cmdPcdmis.PutText(this.RemeasFeatID[2], ENUM_FIELD_TYPES.RMEASFEATIDZ, 0);
                    cmdPcdmis.SetToggleString((int)this.FindNomsType, ENUM_FIELD_TYPES.FIND_NOMS_TYPE, 0);
                    cmdPcdmis.SetToggleString((int)this.ThicknessType, ENUM_FIELD_TYPES.THICKNESS_TYPE, 0);
                    cmdPcdmis.PutText(this.Thickness.ToString(), ENUM_FIELD_TYPES.F_THICKNESS, 0);
                    // On is written as 2 and off as 1, the pair that fromPcdmisCommand decodes.
                    cmdPcdmis.SetToggleString(this.VoidDetect ? 2 : 1, ENUM_FIELD_TYPES.VOID_DETECT, 0);
                    cmdPcdmis.SetToggleString(this.GraphAanlysis ? 2 : 1, ENUM_FIELD_TYPES.GRAPH_ANALYSIS, 0);
                    cmdPcdmis.SetToggleString(this.LocatorBmp ? 2 : 1, ENUM_FIELD_TYPES.LOCATOR_BMP, 0);
                    cmdPcdmis.SetToggleString(this.LocatorWav ? 2 : 1, ENUM_FIELD_TYPES.LOCATOR_WAV, 0);
                    cmdPcdmis.PutText(this.CommentField, ENUM_FIELD_TYPES.COMMENT_FIELD, 0);
                    cmdPcdmis.PutText(this.MeasStrategy, ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0);
                    cmdPcdmis.SetToggleString(this.DisplayProbeParams ? 2 : 1, ENUM_FIELD_TYPES.DISPLAY_PROBE_PARAMETERS, 0);
                    cmdPcdmis.SetToggleString(this.DisplayAdvanceParams ? 2 : 1, ENUM_FIELD_TYPES.DISPLAY_ADVANCED_PARAMETERS, 0);
                    
                    cmdPcdmis.SetToggleString((int)this.MoveType, ENUM_FIELD_TYPES.MOVE_TYPE, 0);
                    // NO, or any value other than the three handled here, writes no distance and
                    // leaves both distance fields as they were.
                    if (moveType == MoveTypeEnum.BEFORE)
                    {
                        cmdPcdmis.PutText(avoidanceMoveDistance.ToString(), ENUM_FIELD_TYPES.F_AUTOMOVE, 0);//movebefore amount  in PC-DMIS semantic
                    }
                    else if (moveType == MoveTypeEnum.AFTER)
                    {
                        cmdPcdmis.PutText(avoidanceMoveDistance.ToString(), ENUM_FIELD_TYPES.F_AUTOMOVE2, 0); //moveafter amount  in PC-DMIS semantic
                    }
                    else if (moveType == MoveTypeEnum.BOTH)
                    {
                        //just update distance...
                        cmdPcdmis.PutText(avoidanceMoveDistance.ToString(), ENUM_FIELD_TYPES.F_AUTOMOVE, 0);//movebefore amount  in PC-DMIS semantic
                        // For BOTH the same distance goes into both the before and the after
                        // field.
                        cmdPcdmis.PutText(avoidanceMoveDistance.ToString(), ENUM_FIELD_TYPES.F_AUTOMOVE2, 0); //moveafter amount  in PC-DMIS semantic
                    }

                    // Written back as integer text, the form that fromPcdmisCommand parses with
                    // int.TryParse.
                    cmdPcdmis.PutText(((int)AvoidenseMoveDirection).ToString(), ENUM_FIELD_TYPES.DIRECTION_TYPE, 0);
                    cmdPcdmis.SetToggleString(this.DisplayHits ? 2 : 1, ENUM_FIELD_TYPES.DISPLAY_HITS, 0);

                    cmdPcdmis.PutText(this.Spacer.ToString(), ENUM_FIELD_TYPES.F_SPACER,0);
                    cmdPcdmis.SetToggleString(this.AutoWrist ? 2 : 1,ENUM_FIELD_TYPES.AUTO_PH9,0);

                    if (!string.IsNullOrEmpty(this.TheoXExpr))
                        cmdPcdmis.SetExpression(this.TheoXExpr, ENUM_FIELD_TYPES.THEO_X, 0);
                    if (!string.IsNullOrEmpty(this.TheoYExpr))
                        cmdPcdmis.SetExpression(this.TheoYExpr, ENUM_FIELD_TYPES.THEO_Y, 0);
                    if (!string.IsNullOrEmpty(this.TheoZExpr))
                        cmdPcdmis.SetExpression(this.TheoZExpr, ENUM_FIELD_TYPES.THEO_Z, 0);

                    // A null target point writes nothing to the TARG fields. The CoordinateType
                    // test mirrors the one in fromPcdmisCommand.
                    if (this.TargetPoint != null)
                    {
                        if (this.CoordinateType == CoordinateTypeEnum.CARTESIAN)
                        {
                            cmdPcdmis.PutText(this.TargetPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.TARG_I, 0);
                            cmdPcdmis.PutText(this.TargetPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.TARG_J, 0);
                            cmdPcdmis.PutText(this.TargetPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.TARG_K, 0);
                            cmdPcdmis.PutText(this.TargetPoint.Point.X.ToString(),  ENUM_FIELD_TYPES.TARG_X, 0);
                            cmdPcdmis.PutText(this.TargetPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.TARG_Y, 0);
                            cmdPcdmis.PutText(this.TargetPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.TARG_Z, 0);
                        }
                        else
                        {
                            cmdPcdmis.PutText(this.TargetPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.TARG_I, 0);
                            cmdPcdmis.PutText(this.TargetPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.TARG_J, 0);
                            cmdPcdmis.PutText(this.TargetPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.TARG_K, 0);
                            cmdPcdmis.PutText(this.TargetPoint.Point.X.ToString(), ENUM_FIELD_TYPES.TARG_R, 0);
                            cmdPcdmis.PutText(this.TargetPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.TARG_A, 0);
                            cmdPcdmis.PutText(this.TargetPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.TARG_H, 0);
                        }
                    }

                    // The report vector has no null test, so a null one throws here and the method
                    // returns false with the earlier fields already put.
                    cmdPcdmis.PutText(this.ReportVector.I.ToString(), ENUM_FIELD_TYPES.REPORTVEC_I, 0);
                    cmdPcdmis.PutText(this.ReportVector.J.ToString(), ENUM_FIELD_TYPES.REPORTVEC_J, 0);
                    cmdPcdmis.PutText(this.ReportVector.K.ToString(), ENUM_FIELD_TYPES.REPORTVEC_K, 0);

                    string test = cmdPcdmis.FeatureCommand;

                    //Hit Old way Writing
                    if (this.writeToHitsInBase)
                        this.hitsToPcdmis(ref cmdPcdmis);
                } 
                else
                    return false;
            }
            catch (Exception )
            {
                // Some unknown commands may throw exception.
                return false;
            }
            return true;
        }
        /// <summary>
        /// Writes each basic hit to its 1-based slot: hit type, theoretical point and vector, and
        /// measured point, but not the measured vector. It has no try block, so when called
        /// directly its exceptions reach the caller; through toPcdmisCommand they become false.
        /// </summary>
        public void hitsToPcdmis(ref Command cmdPcdmis)
        {
            // Hits are written only when the list holds exactly rows × hits-per-row entries. For
            // example, 2 rows of 3 hits need 6 entries; a list of 5 or 7 writes nothing and
            // reports nothing.
            if (this.BasicRowNum * this.BasicHitsNum == this.BasicHits.Count)
            {
                for (int i = 0; i < this.BasicHits.Count; i++)
                {
                    // BasicHitsType is read with the same index i, so it needs at least as many
                    // entries as BasicHits.
                    cmdPcdmis.SetToggleString(this.BasicHitsType[i], ENUM_FIELD_TYPES.HIT_TYPE, (i + 1));
                    cmdPcdmis.PutText(this.BasicHits[i].TheoHit.Point.X.ToString(), ENUM_FIELD_TYPES.THEO_X, (i + 1));
                    cmdPcdmis.PutText(this.BasicHits[i].TheoHit.Point.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y, (i + 1));
                    cmdPcdmis.PutText(this.BasicHits[i].TheoHit.Point.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z, (i + 1));
                    cmdPcdmis.PutText(this.BasicHits[i].TheoHit.Vector.I.ToString(), ENUM_FIELD_TYPES.THEO_I, (i + 1));
                    cmdPcdmis.PutText(this.BasicHits[i].TheoHit.Vector.J.ToString(), ENUM_FIELD_TYPES.THEO_J, (i + 1));
                    cmdPcdmis.PutText(this.BasicHits[i].TheoHit.Vector.K.ToString(), ENUM_FIELD_TYPES.THEO_K, (i + 1));
                    cmdPcdmis.PutText(this.BasicHits[i].MeasHit.Point.X.ToString(), ENUM_FIELD_TYPES.MEAS_X, (i + 1));
                    cmdPcdmis.PutText(this.BasicHits[i].MeasHit.Point.Y.ToString(), ENUM_FIELD_TYPES.MEAS_Y, (i + 1));
                    cmdPcdmis.PutText(this.BasicHits[i].MeasHit.Point.Z.ToString(), ENUM_FIELD_TYPES.MEAS_Z, (i + 1));
                }
            }
        }

        #endregion

        /// <summary>
        /// Works as an equality test rather than an ordering: it returns 0 only when every listed
        /// field matches and -1 otherwise, never 1. Doubles count as equal within 0.00001, so
        /// thicknesses 1.000004 and 1.000009 match. BasicHitsNum, BasicRowNum,
        /// AvoidenseMoveDirection, AutoWrist and the theoretical expressions are not compared, and
        /// base.CompareTo is not called.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AutoFeature)
            {
                // The point, vector and hit checks run only when this object's member is non-null,
                // so a null member on this side matches any value on the other.
                AutoFeature featureCompare = obj as AutoFeature;
                // The remeasure-ID test yields -1 when the two lists differ in content or order.
                if (this.CoordinateType != featureCompare.CoordinateType ||
                        (this.TheoPoint != null && (this.TheoPoint as VectorPoint).CompareTo(featureCompare.TheoPoint) != 0) ||
                        !this.remeasFeatID.SequenceEqual(featureCompare.remeasFeatID) ||
                        this.findNomsType != featureCompare.FindNomsType ||
                        this.thicknessType != featureCompare.ThicknessType ||
                        Math.Abs(this.thickness - featureCompare.Thickness) > 0.00001 ||
                        this.voidDetect != featureCompare.VoidDetect ||
                        this.graphAanlysis != featureCompare.GraphAanlysis ||
                        this.locatorBmp != featureCompare.LocatorBmp ||
                        this.locatorWav != featureCompare.LocatorWav ||
                        this.commentField != featureCompare.CommentField ||
                        this.measStrategy != featureCompare.MeasStrategy ||
                        this.displayProbeParams != featureCompare.DisplayProbeParams ||
                        this.displayAdvanceParams != featureCompare.DisplayAdvanceParams ||
                        this.moveType != featureCompare.MoveType ||
                        Math.Abs(this.avoidanceMoveDistance - featureCompare.AvoidanceMoveDistance) > 0.00001 ||
                        this.displayHits != featureCompare.DisplayHits ||
                        (this.TargetPoint != null && (this.TargetPoint as VectorPoint).CompareTo(featureCompare.TargetPoint) != 0) ||
                        (this.reportVector != null && (this.reportVector as Vector).CompareTo(featureCompare.ReportVector) != 0) ||
                        (this.BasicHitsType != null && this.BasicHitsType.CompareTo(featureCompare.BasicHitsType) != 0) ||
                        (this.BasicHits != null && this.BasicHits.CompareTo(featureCompare.BasicHits) != 0) ||
                        Math.Abs(this.Spacer - featureCompare.Spacer) > 0.00001
                        )
                {
                    return -1;
                }
                else
                {
                    return 0;
                }
            }
            else
            {
                // Any other type, null included, gives -1.
                return -1;
            }
        }

        /// <summary>
        /// Translates the theoretical point, the target point and each hit's theoretical and
        /// measured points by (x, y, z), skipping null members. Direction vectors and the report
        /// vector are not touched. For example, an offset of (1, 0, -2) moves a point at (10, 5, 3)
        /// to (11, 5, 1).
        /// </summary>
        public virtual void updateWithOffset(double x, double y, double z)
        {
            // Theoretical point.
            if (this.TheoPoint != null)
            {
                this.TheoPoint.Point.X += x;
                this.TheoPoint.Point.Y += y;
                this.TheoPoint.Point.Z += z;
            }

            if (this.TargetPoint != null)
            {
                this.TargetPoint.Point.X += x;
                this.TargetPoint.Point.Y += y;
                this.TargetPoint.Point.Z += z;
            }

            // Measured points move by the same amount as theoretical ones, so the gap between them
            // stays the same.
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
        /// Returns a copy made by the copy constructor, so the lists and points it copies are
        /// separate instances from this object's.
        /// </summary>
        public override object Clone()
        {
            AutoFeature autoFtr = new AutoFeature(this);

            return autoFtr;
        }
    }
}
