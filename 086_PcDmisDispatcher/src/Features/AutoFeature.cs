/*
 * Converts a PC-DMIS auto feature command to and from a feature object that holds the target
 * point, report vector, per-hit theoretical and measured data, and the command's option toggles
 * and texts. FromPcdmisCommand reads these fields after the base Feature has read its own.
 * ToPcdmisCommand writes them after the base writer succeeds, then hands the hit table to
 * hitsToPcdmis. The copy constructor backs Clone with deep copies of the point, vector and hit
 * collections. Hits use 1-based command indexes, and booleans are written as toggle 2 or 1 and
 * read as on only for 2. CompareTo acts as an equality test, and updateWithOffset shifts every
 * stored position by one translation.
 */
using System;
using System.Collections.Generic;
using PCDLRN;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Features.Strategies;
using PcDmisDispatcher.Interfaces;
using PcDmisDispatcher.Logics;
using System.Globalization;
using System.Linq;

namespace PcDmisDispatcher.Features
{
    /// <summary>
    /// Decimal values pass through CultureInfo.InvariantCulture in both directions, so command text
    /// uses '.' as the decimal separator whatever the machine locale.
    /// </summary>
    public class AutoFeature : Feature
    {
            /// <summary>
            /// Filled by FromPcdmisCommand with three entries per call, one per AUTO_1/2/3_NOM
            /// field; ToPcdmisCommand writes indexes 0 to 2 back when the list is non-empty.
            /// </summary>
            private List<string> remeasFeatID; // 重測時的ID
            public PcDmisDispatcher.Features.Strategies.ScanStrategy SelectedStrategy { get; set; }
            public List<string> RemeasFeatID                                        // 用來記錄Remeas點
            {
                get { return remeasFeatID; }
                set { remeasFeatID = value; }
            }
            private FindNomsTypeEnum findNomsType = FindNomsTypeEnum.NONE;         // 解點方式
            public FindNomsTypeEnum FindNomsType
            {
                get { return findNomsType; }
                set { findNomsType = value; }
            }
            private ThicknessTypeEnum thicknessType = ThicknessTypeEnum.THICKNESS_NONE; // 板厚種類
            public ThicknessTypeEnum ThicknessType
            {
                get { return thicknessType; }
                set { thicknessType = value; }
            }
            private double thickness;                                                  // 板厚值
            public double Thickness
            {
                get { return thickness; }
                set { thickness = value; }
            }
            private bool voidDetect;                                                // 空隙偵測
            public bool VoidDetect
            {
                get { return voidDetect; }
                set { voidDetect = value; }
            }
            private bool graphAanlysis;
            public bool GraphAanlysis { 
                get { return graphAanlysis; }
                set { graphAanlysis = value; }
            }
            private bool locatorBmp;                                                // 定位照片
            public bool LocatorBmp
            {
                get { return locatorBmp; }
                set { locatorBmp = value; }
            }
            private bool locatorWav;                                                // 能量分布
            public bool LocatorWav
            {
                get { return locatorWav; }
                set { locatorWav = value; }
            }
            private string commentField = string.Empty;                             // 註解欄位
            public string CommentField
            {
                get { return commentField; }
                set { commentField = value; }
            }
            private string measStrategy = string.Empty;                             // 測量策略
            public string MeasStrategy
            {
                get { return measStrategy; }
                set { measStrategy = value; }
            }
            private bool displayProbeParams;                                        // 探棒參數
            public bool DisplayProbeParams
            {
                get { return displayProbeParams; }
                set { displayProbeParams = value; }
            }
            private bool displayAdvanceParams;                                      // 進階參數
            public bool DisplayAdvanceParams
            {
                get { return displayAdvanceParams; }
                set { displayAdvanceParams = value; }
            }
            private MoveTypeEnum moveType = MoveTypeEnum.NO;                        // 避讓種類
            public MoveTypeEnum MoveType
            {
                get { return moveType; }
                set { moveType = value; }
            }
            private double avoidanceMoveDistance;                                      // 避讓距離
            public double AvoidanceMoveDistance
            {
                get { return avoidanceMoveDistance; }
                set { avoidanceMoveDistance = value; }
            }
            public AvoidenseMoveDirectionEnum AvoidenseMoveDirection { get; set; }  // 避讓方向
            private bool displayHits;                                               // 顯示點
            public bool DisplayHits
            {
                get { return displayHits; }
                set { displayHits = value; }
            }
            /// <summary>
            /// Holds position in Point and direction in Vector; outside Cartesian mode Point.X/Y/Z
            /// carry theta, phi and rho instead.
            /// </summary>
            private IVectorPoint targetPoint;                                       // 目標點
            public IVectorPoint TargetPoint
            {
                get { return targetPoint; }
                set { targetPoint = value; }
            }
            private IVector reportVector;                                           // 報告點
            public IVector ReportVector
            {
                get { return reportVector; }
                set { reportVector = value; }
            }
            /// <summary>
            /// Sets how many hits FromPcdmisCommand reads and, multiplied by BasicRowNum, the hit
            /// count hitsToPcdmis requires; nothing here reads it from the command, so it has to be
            /// set before a read.
            /// </summary>
            private int basicHitsNum;                                               // Basic Hits個數(計算hit資料庫的筆數)
            public int BasicHitsNum
            {
                get { return basicHitsNum; }
                set { basicHitsNum = value; }
            }
            /// <summary>
            /// Starts at 1 in initialize; with BasicHitsNum 4 and BasicRowNum 1, hitsToPcdmis
            /// writes only when BasicHits holds exactly 4 entries.
            /// </summary>
            public int BasicRowNum { get; set; }                                       // Basic Hits的每個Row的資料筆數
            private HitsType basicHitsType;                                            // HITS 的種類
            public HitsType BasicHitsType
            {
                get { return basicHitsType; }
                set { basicHitsType = value; }
            }
            private BasicHits basicHits;                                            // 基本點資料 with Normal
            public BasicHits BasicHits
            {
                get { return basicHits; }
                set { basicHits = value; }
            }
        /// <summary>
        /// These theoretical-coordinate expressions are only written out, through SetExpression,
        /// and only when non-empty; FromPcdmisCommand does not fill them and the copy constructor
        /// does not copy them.
        /// </summary>
        public string TheoXExpr { get; set; }
        public string TheoYExpr { get; set; }
        public string TheoZExpr { get; set; }
        /// <summary>
        /// Travels through FIELD_BLOCKBOX_SPACER, apart from thickness, which uses
        /// FIELD_AUTO_SPACER.
        /// </summary>
        private double spacer;                                                  // 板厚         
        public double Spacer
        {
            get { return spacer; }
            set { spacer = value; }
        }
        private bool autoWrist;                                                 // 自動拆PH10參數
        public bool AutoWrist
        {
            get { return autoWrist; }
            set { autoWrist = value; }
        }


        /// <summary>
        /// When false, ToPcdmisCommand skips hitsToPcdmis and leaves the command's hit rows as they
        /// are; the initializer makes it true for every new instance, clones included.
        /// </summary>
        public bool writeToHitsInBase = true;                                   // 記錄是否要寫點資料到資料庫

        /// <summary>
        /// Starts with empty collections, a default target point and report vector, and one row per
        /// hit.
        /// </summary>
        public AutoFeature()
        {
            initialize();
        }
        /// <summary>
        /// initialize must run first so the lists that FromPcdmisCommand appends to exist; the bool
        /// result of the read is discarded, so a failed read leaves a partly filled feature.
        /// </summary>
        public AutoFeature(Command cmdPcdmis)
        {
            initialize();
            FromPcdmisCommand(cmdPcdmis);
        }
        /// <summary>
        /// Deep copies the ID list, target point, report vector and hit collections so changes to
        /// the copy do not reach the source; TheoX/Y/ZExpr and SelectedStrategy are not copied and
        /// stay null. Target and report stay null when the source's are null, while the source's
        /// RemeasFeatID, BasicHitsType and BasicHits are dereferenced and must be non-null.
        /// </summary>
        public AutoFeature(AutoFeature inputFeature)
            : base(inputFeature)
        {
            remeasFeatID = new List<string>();        // 用來記錄Remeas點
            foreach (string featID in inputFeature.RemeasFeatID)
            {
                remeasFeatID.Add(featID);
            }
            findNomsType = inputFeature.FindNomsType;         // 解點方式
            thicknessType = inputFeature.ThicknessType; // 板厚種類
            thickness = inputFeature.Thickness;                                                  // 板厚值
            voidDetect = inputFeature.VoidDetect;                                                // 空隙偵測
            GraphAanlysis = inputFeature.GraphAanlysis;
            locatorBmp = inputFeature.LocatorBmp;                                                // 定位照片
            locatorWav = inputFeature.LocatorWav;                                                // 能量分布
            commentField = inputFeature.CommentField;                             // 註解欄位
            measStrategy = inputFeature.MeasStrategy;                             // 測量策略
            displayProbeParams = inputFeature.DisplayProbeParams;                                        // 探棒參數
            displayAdvanceParams = inputFeature.DisplayAdvanceParams;                                      // 進階參數
            moveType = inputFeature.MoveType;                        // 避讓種類
            AvoidanceMoveDistance = inputFeature.AvoidanceMoveDistance;
            AvoidenseMoveDirection = inputFeature.AvoidenseMoveDirection;
            displayHits = inputFeature.DisplayHits;                                               // 顯示點
            if (inputFeature.TargetPoint != null)
            {
                targetPoint = (inputFeature.TargetPoint as VectorPoint).Clone() as VectorPoint;                                      // 目標點
            }
            if (inputFeature.ReportVector != null)
            {
                reportVector = (inputFeature.ReportVector as Vector).Clone() as Vector;                                           // 報告點
            }
            basicHitsNum = inputFeature.BasicHitsNum;                                               // Basic Hits個數(計算hit資料庫的筆數)
            BasicRowNum = inputFeature.BasicRowNum;                                                 // Basic Hits的每個Row的資料筆數
            basicHitsType = inputFeature.BasicHitsType.Clone() as HitsType;                                            // HITS 的種類
            basicHits = inputFeature.BasicHits.Clone() as BasicHits;                                            // 基本點資料 with Normal
            spacer = inputFeature.Spacer;                                                  // 板厚         
            autoWrist = inputFeature.AutoWrist;                                                 // 自動拆PH10參數
        }

        /// <summary>
        /// Gives every reference field a value so the read and write paths can use them without
        /// null checks.
        /// </summary>
        void initialize()
        {
            remeasFeatID = new List<string>();        // 用來記錄Remeas點
            targetPoint = new VectorPoint();                                      // 目標點
            reportVector = new Vector();                                           // 報告點
            basicHitsType = new HitsType();                                     // HITS 的種類
            basicHits = new BasicHits();                                     // 基本點資料 with Normal
            BasicRowNum = 1;                                                       // Basic Hits的每個Row的資料筆數
        }
        // 讀取PCDMIS Feature指令，轉換成PcDmisDispatcher的自動點Feature定義
        public override bool FromPcdmisCommand(Command cmdPcdmis)
        {
            try
            {
                // The base Feature reads its common fields first, including CoordinateType, which
                // picks the target field set below.
                if (base.FromPcdmisCommand(cmdPcdmis) == false)
                {
                    return false;
                }
                // 取得目標點
                if (cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_TARGET_I, 0) != string.Empty)
                {
                    if (CoordinateType == CoordinateTypeEnum.CARTESIAN)
                    {
                        TargetPoint = new VectorPoint(
                                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_TARGET_I, 0), CultureInfo.InvariantCulture),
                                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_TARGET_J, 0), CultureInfo.InvariantCulture),
                                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_TARGET_K, 0), CultureInfo.InvariantCulture),
                                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_COORDS_TOL_CART_JI, 0), CultureInfo.InvariantCulture),
                                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_COORDS_TOL_CART_JJ, 0), CultureInfo.InvariantCulture),
                                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_COORDS_TOL_CART_JK, 0), CultureInfo.InvariantCulture)
                                    );
                    }
                    else
                    {
                        TargetPoint = new VectorPoint(
                                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_TARGET_THETA, 0), CultureInfo.InvariantCulture),
                                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_TARGET_PHI, 0), CultureInfo.InvariantCulture),
                                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_TARGET_RHO, 0), CultureInfo.InvariantCulture),
                                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_COORDS_TOL_CART_JI, 0), CultureInfo.InvariantCulture),
                                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_COORDS_TOL_CART_JJ, 0), CultureInfo.InvariantCulture),
                                    Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_COORDS_TOL_CART_JK, 0), CultureInfo.InvariantCulture)
                                    );
                    }
                }
                // 取得報告方向
                if (cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_REPORT_I, 0) != string.Empty)
                {
                    ReportVector = new Vector(
                                Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_REPORT_I, 0), CultureInfo.InvariantCulture),
                                Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_REPORT_J, 0), CultureInfo.InvariantCulture),
                                Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_REPORT_K, 0), CultureInfo.InvariantCulture)
                                );
                }

                // Command hit indexes are 1-based, so loop index 0 reads hit 1. Entries are
                // appended, so reading into an object that already holds hits adds to them and
                // changes the count that hitsToPcdmis checks.
                for (int i = 0; i < BasicHitsNum; i++)
                {
                    string hitType = cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_HIT_TYPE_STATUS, i + 1);
                    // The type is stored as 0 for the exact text "Basic Hit" and -1 for anything
                    // else; hitsToPcdmis writes these codes back as toggle values.
                    BasicHitsType.Add(hitType.Equals("Basic Hit") ? 0 : -1); // 只管BasicHit
                    // Each BasicHit gets the theoretical point and normal, then the measured
                    // point; the three trailing values are 0.0, and hitsToPcdmis writes no
                    // measured vector back.
                    BasicHits.Add(
                        new BasicHit(
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_THEO_HIT_I, i + 1), CultureInfo.InvariantCulture),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_THEO_HIT_J, i + 1), CultureInfo.InvariantCulture),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_THEO_HIT_K, i + 1), CultureInfo.InvariantCulture),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_THEO_VECTOR_I, i + 1), CultureInfo.InvariantCulture),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_THEO_VECTOR_J, i + 1), CultureInfo.InvariantCulture),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_THEO_VECTOR_K, i + 1), CultureInfo.InvariantCulture),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_MEAS_HIT_I, i + 1), CultureInfo.InvariantCulture),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_MEAS_HIT_J, i + 1), CultureInfo.InvariantCulture),
                        Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_MEAS_HIT_K, i + 1), CultureInfo.InvariantCulture),
                        0.0,
                        0.0,
                        0.0
                    )
                )
                        ;
                }
                // Exactly three IDs are appended per read, matching the three indexes
                // ToPcdmisCommand writes.
                RemeasFeatID.Add(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_1_NOM, 0));
                RemeasFeatID.Add(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_2_NOM, 0));
                RemeasFeatID.Add(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_3_NOM, 0));

                // Raw toggle values are cast straight to the enums, so the enum values must line
                // up with the PC-DMIS toggle numbers; ToPcdmisCommand casts them back the same
                // way.
                FindNomsType = (FindNomsTypeEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_AUTO_BESTFIT_TYPE, 0);
                ThicknessType = (ThicknessTypeEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_AUTO_SPACER_TYPE, 0);
                Thickness = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_SPACER, 0), CultureInfo.InvariantCulture);
                // A toggle value of 2 means on; any other value, including 1, reads as false.
                VoidDetect = (cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_AUTO_VOID_DETECTION, 0) == 2);
                GraphAanlysis = (cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_AUTO_GRAPH, 0) == 2);
                LocatorBmp = (cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_AUTO_LOC_BMP, 0) == 2);
                LocatorWav = (cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_AUTO_LOC_WAV, 0) == 2);
                CommentField = cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_COMMENT, 0);
                MeasStrategy = cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_MEAS_STRATEGY, 0);
                DisplayProbeParams = (cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_AUTO_DISPLAY_PROBE_PARAM, 0) == 2);
                DisplayAdvanceParams = (cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_AUTO_DISPLAY_ADV_PROBE_PARAM, 0) == 2);
                // A toggle of 0 becomes MoveTypeEnum.NO, and other values are cast directly.
                int moveTypeValue = cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_MOVE_TYPE_STATUS, 0);
                MoveType = moveTypeValue == 0 ? MoveTypeEnum.NO : (MoveTypeEnum)moveTypeValue;
                // double.TryParse leaves the distance at 0 when the text is not a number. Only the
                // first avoidance field is read, although ToPcdmisCommand may write the second.
                double.TryParse(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_BLOCKBOX_AVOIDENCE_MOVE, 0), CultureInfo.InvariantCulture, out avoidanceMoveDistance);
                MoveType = (MoveTypeEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_MOVE_TYPE_STATUS, 0);
                if ((int)MoveType == 0)
                {
                    moveType = MoveTypeEnum.NO;
                }
                double.TryParse(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_BLOCKBOX_AVOIDENCE_MOVE, 0), CultureInfo.InvariantCulture, out avoidanceMoveDistance);

                int moveVector = 0;
                // The direction is parsed as an integer and cast to the enum; unparsable text
                // gives 0.
                int.TryParse(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_AUTO_FREE_DIRECT, 0), out moveVector);
                AvoidenseMoveDirection = (AvoidenseMoveDirectionEnum)moveVector;
                DisplayHits = (cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_AUTO_DISPLAY_HITS_PAT_ROW, 0) == 2);
                // Spacer falls back to 0 when the text is not a number.
                double.TryParse(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_BLOCKBOX_SPACER, 0), CultureInfo.InvariantCulture, out spacer);
                double.TryParse(cmdPcdmis.GetText(ENUM_FIELD_TYPES.FIELD_BLOCKBOX_SPACER, 0), CultureInfo.InvariantCulture, out spacer);
                AutoWrist = (cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.FIELD_PH10_SEPERATE_PARAMETER, 0) == 2);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
        public override bool ToPcdmisCommand(ref Command cmdPcdmis)
        {
            try
            {
                // Feature-specific fields are written only when the base writer reports success.
                if (base.ToPcdmisCommand(ref cmdPcdmis))
                {
                    // The feature ID goes into FIELD_EXTERN.
                    cmdPcdmis.PutText(ID, ENUM_FIELD_TYPES.FIELD_EXTERN, 0);                // 名稱
                    // A non-empty list is expected to hold at least three IDs, as
                    // FromPcdmisCommand produces; with fewer, the indexing throws and the catch
                    // turns that into false.
                    if (RemeasFeatID.Count > 0)
                    {
                        cmdPcdmis.PutText(RemeasFeatID[0], ENUM_FIELD_TYPES.FIELD_AUTO_1_NOM, 0);
                        cmdPcdmis.PutText(RemeasFeatID[1], ENUM_FIELD_TYPES.FIELD_AUTO_2_NOM, 0);
                        cmdPcdmis.PutText(RemeasFeatID[2], ENUM_FIELD_TYPES.FIELD_AUTO_3_NOM, 0);
                    }
                    cmdPcdmis.SetToggleString((int)FindNomsType, ENUM_FIELD_TYPES.FIELD_AUTO_BESTFIT_TYPE, 0);
                    cmdPcdmis.SetToggleString((int)ThicknessType, ENUM_FIELD_TYPES.FIELD_AUTO_SPACER_TYPE, 0);
                    cmdPcdmis.PutText(Thickness.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_AUTO_SPACER, 0);
                    // Booleans become toggle 2 for true and 1 for false, matching the == 2 test
                    // used when reading.
                    cmdPcdmis.SetToggleString((VoidDetect ? 2 : 1), ENUM_FIELD_TYPES.FIELD_AUTO_VOID_DETECTION, 0);
                    cmdPcdmis.SetToggleString((GraphAanlysis ? 2 : 1), ENUM_FIELD_TYPES.FIELD_AUTO_GRAPH, 0);
                    cmdPcdmis.SetToggleString((LocatorBmp ? 2 : 1), ENUM_FIELD_TYPES.FIELD_AUTO_LOC_BMP, 0);
                    cmdPcdmis.SetToggleString((LocatorWav ? 2 : 1), ENUM_FIELD_TYPES.FIELD_AUTO_LOC_WAV, 0);
                    cmdPcdmis.PutText(CommentField, ENUM_FIELD_TYPES.FIELD_AUTO_COMMENT, 0);
                    cmdPcdmis.PutText(MeasStrategy, ENUM_FIELD_TYPES.FIELD_AUTO_MEAS_STRATEGY, 0);
                    cmdPcdmis.SetToggleString((DisplayProbeParams ? 2 : 1), ENUM_FIELD_TYPES.FIELD_AUTO_DISPLAY_PROBE_PARAM, 0);
                    cmdPcdmis.SetToggleString((DisplayAdvanceParams ? 2 : 1), ENUM_FIELD_TYPES.FIELD_AUTO_DISPLAY_ADV_PROBE_PARAM, 0);
                    cmdPcdmis.SetToggleString((int)MoveType, ENUM_FIELD_TYPES.FIELD_MOVE_TYPE_STATUS, 0);
                    // BEFORE writes the distance to the first avoidance field, AFTER to the
                    // second, BOTH to both, and any other move type writes none.
                    if (moveType == MoveTypeEnum.BEFORE)
                    {
                        cmdPcdmis.PutText(AvoidanceMoveDistance.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_BLOCKBOX_AVOIDENCE_MOVE, 0);
                    }
                    else if (moveType == MoveTypeEnum.AFTER)
                    {
                        cmdPcdmis.PutText(AvoidanceMoveDistance.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_BLOCKBOX_AVOIDENCE_MOVE2, 0);
                    }
                    else if (moveType == MoveTypeEnum.BOTH)
                    {
                        cmdPcdmis.PutText(AvoidanceMoveDistance.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_BLOCKBOX_AVOIDENCE_MOVE, 0);
                        cmdPcdmis.PutText(AvoidanceMoveDistance.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_BLOCKBOX_AVOIDENCE_MOVE2, 0);
                    }

                    // The direction enum is written as its integer text, the form int.TryParse
                    // reads back.
                    cmdPcdmis.PutText(((int)AvoidenseMoveDirection).ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_AUTO_FREE_DIRECT, 0);
                    cmdPcdmis.SetToggleString((DisplayHits ? 2 : 1), ENUM_FIELD_TYPES.FIELD_AUTO_DISPLAY_HITS_PAT_ROW, 0);
                    cmdPcdmis.PutText(Spacer.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_BLOCKBOX_SPACER, 0);
                    cmdPcdmis.SetToggleString((AutoWrist ? 2 : 1), ENUM_FIELD_TYPES.FIELD_PH10_SEPERATE_PARAMETER, 0);

                    // 輸出理論值運算式
                    if (!string.IsNullOrEmpty(TheoXExpr))
                    {
                        // Expressions go to hit index 0 of the theoretical fields; a null or empty
                        // string skips the call and leaves the field alone.
                        cmdPcdmis.SetExpression(TheoXExpr, ENUM_FIELD_TYPES.FIELD_THEO_HIT_I, 0);
                    }
                    if (!string.IsNullOrEmpty(TheoYExpr))
                    {
                        cmdPcdmis.SetExpression(TheoYExpr, ENUM_FIELD_TYPES.FIELD_THEO_HIT_J, 0);
                    }
                    if (!string.IsNullOrEmpty(TheoZExpr))
                    {
                        cmdPcdmis.SetExpression(TheoZExpr, ENUM_FIELD_TYPES.FIELD_THEO_HIT_K, 0);
                    }

                    // A null TargetPoint skips the target fields. The mapping mirrors
                    // FromPcdmisCommand: Point.X/Y/Z go to TARGET_I/J/K in Cartesian mode or to
                    // THETA/PHI/RHO otherwise, and the vector goes to COORDS_TOL_CART_JI/JJ/JK.
                    if (TargetPoint != null)
                    {
                        if (CoordinateType == CoordinateTypeEnum.CARTESIAN)
                        {
                            cmdPcdmis.PutText(TargetPoint.Vector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_COORDS_TOL_CART_JI, 0);
                            cmdPcdmis.PutText(TargetPoint.Vector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_COORDS_TOL_CART_JJ, 0);
                            cmdPcdmis.PutText(TargetPoint.Vector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_COORDS_TOL_CART_JK, 0);
                            cmdPcdmis.PutText(TargetPoint.Point.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_AUTO_TARGET_I, 0);
                            cmdPcdmis.PutText(TargetPoint.Point.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_AUTO_TARGET_J, 0);
                            cmdPcdmis.PutText(TargetPoint.Point.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_AUTO_TARGET_K, 0);
                        }
                        else
                        {
                            cmdPcdmis.PutText(TargetPoint.Vector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_COORDS_TOL_CART_JI, 0);
                            cmdPcdmis.PutText(TargetPoint.Vector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_COORDS_TOL_CART_JJ, 0);
                            cmdPcdmis.PutText(TargetPoint.Vector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_COORDS_TOL_CART_JK, 0);
                            cmdPcdmis.PutText(TargetPoint.Point.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_AUTO_TARGET_THETA, 0);
                            cmdPcdmis.PutText(TargetPoint.Point.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_AUTO_TARGET_PHI, 0);
                            cmdPcdmis.PutText(TargetPoint.Point.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_AUTO_TARGET_RHO, 0);
                        }
                    }
                    // ReportVector is dereferenced without a check, so it has to be non-null.
                    // initialize provides one, but a copy of a feature whose report vector was
                    // null has none, and the write then ends in the catch.
                    cmdPcdmis.PutText(ReportVector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_AUTO_REPORT_I, 0);
                    cmdPcdmis.PutText(ReportVector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_AUTO_REPORT_J, 0);
                    cmdPcdmis.PutText(ReportVector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_AUTO_REPORT_K, 0);
                    var test = cmdPcdmis.FeatureCommand;
                    // Hit rows are written last, after the header fields, and only when
                    // writeToHitsInBase is set.
                    if (writeToHitsInBase)
                    {
                        hitsToPcdmis(ref cmdPcdmis);
                    }
                }
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Writes every stored hit as a 1-based row: its type toggle, theoretical point and normal,
        /// and measured point. Nothing is written unless BasicRowNum times BasicHitsNum equals
        /// BasicHits.Count; for example 2 rows of 3 hits need exactly 6 entries, and 5 entries
        /// write nothing. BasicHitsType must hold at least as many entries as BasicHits.
        /// </summary>
        public void hitsToPcdmis(ref Command cmdPcdmis)
        {
            if (BasicRowNum * BasicHitsNum == BasicHits.Count)
            {
                for (int i = 0; i < BasicHits.Count; i++)
                {
                    cmdPcdmis.SetToggleString(BasicHitsType[i], ENUM_FIELD_TYPES.FIELD_HIT_TYPE_STATUS, i + 1);
                    cmdPcdmis.PutText(BasicHits[i].TheoHit.Point.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_THEO_HIT_I, i + 1);
                    cmdPcdmis.PutText(BasicHits[i].TheoHit.Point.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_THEO_HIT_J, i + 1);
                    cmdPcdmis.PutText(BasicHits[i].TheoHit.Point.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_THEO_HIT_K, i + 1);
                    cmdPcdmis.PutText(BasicHits[i].TheoHit.Vector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_THEO_VECTOR_I, i + 1);
                    cmdPcdmis.PutText(BasicHits[i].TheoHit.Vector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_THEO_VECTOR_J, i + 1);
                    cmdPcdmis.PutText(BasicHits[i].TheoHit.Vector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_THEO_VECTOR_K, i + 1);
                    cmdPcdmis.PutText(BasicHits[i].MeasHit.Point.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_MEAS_HIT_I, i + 1);
                    cmdPcdmis.PutText(BasicHits[i].MeasHit.Point.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_MEAS_HIT_J, i + 1);
                    cmdPcdmis.PutText(BasicHits[i].MeasHit.Point.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FIELD_MEAS_HIT_K, i + 1);

                }
            }
        }
        /// <summary>
        /// Serves as an equality test: 0 when obj is an AutoFeature whose compared fields all
        /// match, -1 otherwise, never 1, so it defines no ordering. Doubles match within 0.00001,
        /// e.g. thickness 2.000004 against 2.0 differs by 0.000004 and counts as equal. The test is
        /// written as not-greater, so a NaN difference also counts as equal. A null TheoPoint,
        /// TargetPoint, reportVector, BasicHitsType or BasicHits on this side skips that check.
        /// AutoWrist, AvoidenseMoveDirection, the expressions, BasicHitsNum and BasicRowNum are not
        /// compared.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AutoFeature)
            {
                AutoFeature feature = obj as AutoFeature;
                // The ID lists match when they are the same instance or both non-null with equal
                // elements in the same order.
                if (CoordinateType == feature.CoordinateType &&
                    ((TheoPoint == null) || (((TheoPoint as VectorPoint).CompareTo(feature.TheoPoint) == 0))) &&
                    (remeasFeatID == feature.remeasFeatID || (remeasFeatID != null && feature.remeasFeatID != null && remeasFeatID.SequenceEqual(feature.remeasFeatID))) &&
                   (findNomsType == feature.FindNomsType) &&
                   (thicknessType == feature.ThicknessType) &&
                   !(Math.Abs(thickness - feature.Thickness) > 0.00001) &&
                   (voidDetect == feature.VoidDetect) &&
                   (graphAanlysis == feature.GraphAanlysis) &&
                   (locatorBmp == feature.LocatorBmp) &&
                   (locatorWav == feature.LocatorWav) &&
                   (commentField == feature.CommentField) &&
                   (measStrategy == feature.MeasStrategy) &&
                   (displayProbeParams == feature.DisplayProbeParams) &&
                   (displayAdvanceParams == feature.DisplayAdvanceParams) &&
                   (moveType == feature.MoveType) &&
                   !(Math.Abs(avoidanceMoveDistance - feature.AvoidanceMoveDistance) > 0.00001) &&
                   (displayHits == feature.DisplayHits) &&
                    ((TargetPoint == null) || ((TargetPoint as VectorPoint).CompareTo(feature.TargetPoint) == 0)) &&
                    ((reportVector == null) || ((reportVector as Vector).CompareTo(feature.ReportVector) == 0)) &&
                    ((BasicHitsType == null) || (BasicHitsType.CompareTo(feature.BasicHitsType) == 0)) &&
                    ((BasicHits == null) || (BasicHits.CompareTo(feature.BasicHits) == 0)) &&
                   !(Math.Abs(Spacer - feature.Spacer) > 0.00001))
                {
                    return 0;

                }
                else
                {
                    return -1;
                }
            }
            else
            {
                return -1;
            }
        }

        /// <summary>
        /// Translates positions only: TheoPoint, TargetPoint and both the theoretical and measured
        /// points of every hit move by (x, y, z), while normals and the report vector keep their
        /// direction. For example an offset of (1, 0, -2) moves a target at (10, 5, 3) to (11, 5,
        /// 1). Null members are skipped.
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
            if (basicHits != null)
            {
                for (int i = 0; i < basicHits.Count; i++)
                {
                    basicHits[i].TheoHit.Point.X += x;
                    basicHits[i].TheoHit.Point.Y += y;
                    basicHits[i].TheoHit.Point.Z += z;
                    basicHits[i].MeasHit.Point.X += x;
                    basicHits[i].MeasHit.Point.Y += y;
                    basicHits[i].MeasHit.Point.Z += z;
                }
            }
        }
        /// <summary>
        /// Returns a deep copy through the copy constructor, with the limits noted there.
        /// </summary>
        public override object Clone()
        {
            return new AutoFeature(this);
        }
    }
}
