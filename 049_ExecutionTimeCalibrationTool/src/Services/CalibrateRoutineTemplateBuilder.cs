/*
 * Builds, on a thread-pool thread, a probing part program that times a machine's actions. It
 * aligns to a calibration sphere, then times tip rotations, single hits at four touch speeds,
 * fast-probe hits and probe changes, and ends with a form report. BuildAsync appends nodes in
 * execution order to one flat PartProgramElements list, so Group/EndGroup, Loop/EndLoop and
 * If/IfEnd pairs nest only by their position. Variables and traces set by early nodes (PrehitD,
 * SphereDiameter, FirstOffset, the touch-speed traces) are read by expressions in later nodes when
 * the program runs. GetTipName and GetTipShangIJK map a tip index to the name and shank vector
 * that the hit-timing sections pair together. The cancellation token is polled between sections,
 * and a requested cancellation makes the task yield null instead of a partial template.
 */
using ExecutionTimeCalibrationTool.Models;
using ExecutionTimeCalibrationTool.Models.ClassLibrary;
using ExecutionTimeCalibrationTool.Models.Toolkits;
using QualityWorkbench.Cannoli.Logger;
using QualityWorkbench.Cannoli.UnityBootstrap.ExceptionHandler;
using QualityWorkbench.SupportingLibrary.Utility;
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;

namespace ExecutionTimeCalibrationTool.Services
{
    /// <summary>
    /// Holds no static fields: every BuildAsync call creates its own template inside its own task,
    /// so separate calls share no data through this class.
    /// </summary>
    public static class CalibrateRoutineTemplateBuilder
    {
        /// <summary>
        /// Constructs and returns a part program template object representing a calibration routine
        /// or null if the template building is canceled or fails
        /// </summary>
        /// <returns></returns>
        public static async Task<PartProgramTemplate> BuildAsync(bool useToolChanger,
                                                    string MainProbeName,
                                                    bool fastProbeOn,
                                                    string ToolChangerProbeName,
                                                    bool preferShankIJK,
                                                    bool calibrateProbeRotation,
                                                    double moveSpeed,
                                                    double touchSpeed1,
                                                    double touchSpeed2,
                                                    double touchSpeed3,
                                                    double touchSpeed4,
                                                    Vector defaultToolChangeTipShankIJK,
                                                    string resultFileFolder, 
                                                    CancellationToken ct)
        {
            // The build runs inside Task.Run and its result is returned as is. The token is not
            // passed to Task.Run, so cancellation is seen only through the IsCancellationRequested
            // checks in the lambda; a token that is already cancelled still starts the lambda,
            // which then returns null at its first check.
            return await Task.Run(() =>
            {
                // Every node goes into this one template in the order the program will run it;
                // nothing is removed or reordered later, so insertion order is program order.
                PartProgramTemplate ppTemplate = new PartProgramTemplate();
                // Stays false for the whole build, so every GetTipName call here returns the
                // angle-style names ("T1A0B0", "T1A90B-90", "T1A90B-180") rather than the TIPn
                // names.
                bool isDCCSuccess = false;
                // the default tip
                if (ct.IsCancellationRequested)
                {
                    // Returning null from the lambda becomes the task's result and drops the
                    // template built so far. The same check repeats before each later section, so
                    // a cancellation requested during a section takes effect at the next check.
                    return null;
                }
                // The default tip (index 0) is selected before any group, so all probing in the
                // alignment groups uses it. Example: GetTipName(0, false) gives "T1A0B0" and
                // GetTipShangIJK(0) gives {0, 0, 1}.
                ppTemplate.PartProgramElements.Add(
                    new TipData() { 
                        TipName = GetTipName(0,isDCCSuccess), 
                        PreferShangIJK = preferShankIJK,
                        ShankIJK = GetTipShangIJK(0),
                    });

                #region Message and Traces
                // Opens the first group; its matching EndGroup comes after the four touch-speed
                // trace fields.
                ppTemplate.PartProgramElements.Add(
                    new Group()
                    {
                        ID = "MESSAGE AND TRACES",
                        ShowDetails = true
                    });


                // Full-screen and not auto-continuing, so the program stops here until the
                // operator continues. The format string gives two empty lines, the three warning
                // lines, two more empty lines and then the fourth line, each text looked up by key
                // in the LanguageManager.
                ppTemplate.PartProgramElements.Add(
                   new Comment()
                   {
                       CommentType = CommentTypesEnum.PCD_COMMENT_OPER,
                       FullScreen = true,
                       AutoContinue = false,
                       CommentExpr = string.Format("\r\n\r\n{0}\r\n{1}\r\n{2}\r\n\r\n\r\n{3}",
                                               @LanguageManager.Instance["WarningText1"],
                                               LanguageManager.Instance["WarningText2"],
                                               LanguageManager.Instance["WarningText3"],
                                               LanguageManager.Instance["WarningText4"]),

                   });
                // The hit count set here ends loops L2–L4 and F2–F4 and divides every per-hit
                // time, so this one expression controls both. The HitsNum literals on the
                // AutoSphere nodes are separate values and do not follow it.
                ppTemplate.PartProgramElements.Add(new Assign()
                {
                    DestVar = Keywords.NumberOfHitsOfSphere,
                    Expression = $"9",
                });
                // The sphere diameter is a mandatory trace shown during execution, with a default
                // of 25. The manual point's nominal Z, the temporary alignment's Z offset and
                // ManualSphere1's nominal diameter all read this trace through GETTRACEVALUE, so
                // whatever value it holds drives those steps.
                ppTemplate.PartProgramElements.Add(
                    new TraceField()
                    {
                        TraceName = Keywords.CalSphereDiameter,
                        TraceValue = $"25",
                        DisplayMessage = LanguageManager.Instance["TypeCalibSphereDiam"],
                        DisplayDuringExecution = DisplayTraceEnum.YES,
                        Mandatory = true,
                    });

                // The four touch speeds come from the caller and are stored as hidden traces.
                // Inside loops L1 and F1, pass n copies trace TouchSpeedn into a variable, so pass
                // 1 runs at touchSpeed1 and pass 4 at touchSpeed4.
                ppTemplate.PartProgramElements.Add(
                    new TraceField()
                    {
                        TraceName = Keywords.TouchSpeed1,
                        TraceValue = $"{touchSpeed1}",
                        DisplayMessage = LanguageManager.Instance["TypeTouchSpeed1"],
                        DisplayDuringExecution = DisplayTraceEnum.NO,
                    });

                // Read back on the second pass of L1 and of F1.
                ppTemplate.PartProgramElements.Add(
                    new TraceField()
                    {
                        TraceName = Keywords.TouchSpeed2,
                        TraceValue = $"{touchSpeed2}",
                        DisplayMessage = LanguageManager.Instance["TypeTouchSpeed2"],
                        DisplayDuringExecution = DisplayTraceEnum.NO,
                    });
                // Read back on the third pass of L1 and of F1.
                ppTemplate.PartProgramElements.Add(
                   new TraceField()
                   {
                       TraceName = Keywords.TouchSpeed3,
                       TraceValue = $"{touchSpeed3}",
                       DisplayMessage = LanguageManager.Instance["TypeTouchSpeed3"],
                       DisplayDuringExecution = DisplayTraceEnum.NO,
                   });
                // Read back on the fourth and last pass, the pass whose result string is closed
                // with " ]".
                ppTemplate.PartProgramElements.Add(
                   new TraceField()
                   {
                       TraceName = Keywords.TouchSpeed4,
                       TraceValue = $"{touchSpeed4}",
                       DisplayMessage = LanguageManager.Instance["TypeTouchSpeed4"],
                       DisplayDuringExecution = DisplayTraceEnum.NO,
                   });

                // Closes MESSAGE AND TRACES; later groups still read the traces defined inside it
                // through GETTRACEVALUE.
                ppTemplate.PartProgramElements.Add(new EndGroup());
                #endregion

                if (ct.IsCancellationRequested)
                {
                    return null;
                }
                #region DCC Alignment
                // MAN_ALN holds the manual start: one operator-taken point, a temporary alignment
                // built on it, then an automatic sphere and alignment A1, which DCC_ALN recalls by
                // ID.
                ppTemplate.PartProgramElements.Add(
                  new Group()
                  {
                      ID = "MAN_ALN",
                      ShowDetails = true
                  });
                // Not full-screen and not auto-continuing: the operator reads the instruction and
                // confirms, and the single point below is taken after that.
                ppTemplate.PartProgramElements.Add(
                   new Comment()
                   {
                       CommentType = CommentTypesEnum.PCD_COMMENT_OPER,
                       FullScreen = false,
                       AutoContinue = false,
                       CommentExpr = @LanguageManager.Instance["TakeTopHitSphere"],
                   });

                // Prehit and retract are first set to 5 for the coarse alignment. DCC_ALN later
                // sets both variables to 2.54, and that later value is the one the hit-timing
                // moves use.
                ppTemplate.PartProgramElements.Add(
                    new Assign()
                    {
                        DestVar = Keywords.PrehitD,
                        Expression = $"5",
                    });

                ppTemplate.PartProgramElements.Add(
                   new Assign()
                   {
                       DestVar = Keywords.RetractD,
                       Expression = $"5",
                   });

                // UseExpression makes the node take its distance from the PrehitD variable
                // assigned above instead of a fixed number.
                ppTemplate.PartProgramElements.Add(
                  new PrehitDistance()
                  {
                      DistanceExpression = $"{Keywords.PrehitD}",
                      UseExpression = true,
                  });

                // Same pattern as the prehit node, reading RetractD.
                ppTemplate.PartProgramElements.Add(
                  new RetractDistance()
                  {
                      DistanceExpression = $"{Keywords.RetractD}",
                      UseExpression = true,
                  });
                // The check distance is a fixed 20 with no expression.
                ppTemplate.PartProgramElements.Add(
                    new CheckDistance()
                    {
                        Distance = 20,
                        UseExpression = false,
                    });

                // The caller's moveSpeed is set here and again in DCC_ALN; these are the only
                // MoveSpeed nodes the builder adds.
                ppTemplate.PartProgramElements.Add(
                    new MoveSpeed()
                    {
                        Speed = moveSpeed,
                    });

                // A single point whose nominal Z is half the traced diameter. Example: with the
                // default 25, TheoZ evaluates to 12.5. Its ID is the target of all three
                // translations in the temporary alignment below.
                ppTemplate.PartProgramElements.Add(new AutoVectorPoint()
                {
                    ID = Keywords.ManualAlignPointId,
                    TheoZExpr = $"GETTRACEVALUE(\"{Keywords.CalSphereDiameter}\")/2",
                    DisplayAdvanceParams = false,
                    DisplayProbeParams = true,
                    DisplayHits = false,
                    MoveType = MoveTypeEnum.NO,
                });

                // Starts from STARTUP, moves the origin onto the manual point in X, Y and Z, then
                // shifts it along Z by minus half the diameter. Example: diameter 25 gives an
                // offset of -12.5, putting the origin 12.5 below the point, which is the sphere
                // center when the point was taken on top. ManualSphere1 is measured in this
                // alignment.
                ppTemplate.PartProgramElements.Add(new Alignment()
                {
                    ID = Keywords.TempAlignId,
                    RecallAlignmentID = "STARTUP",
                    AlignActions = new List<AlignAction>
                         {
                             new AlignByTranslate()
                             {
                                FeatureTranslatedTo = Keywords.ManualAlignPointId,
                                AxisTranslatedAlong = NormalAxisType.XAXIS,
                             },
                             new AlignByTranslate()
                             {
                                FeatureTranslatedTo = Keywords.ManualAlignPointId,
                                AxisTranslatedAlong = NormalAxisType.YAXIS,
                             },
                             new AlignByTranslate()
                             {
                                FeatureTranslatedTo = Keywords.ManualAlignPointId,
                                AxisTranslatedAlong = NormalAxisType.ZAXIS,
                             },
                              new AlignByTranslateOffset()
                             {
                                AxisTranslatedAlong = NormalAxisType.ZAXIS,
                                OffsetDistanceExpression = $"-1*GETTRACEVALUE(\"{Keywords.CalSphereDiameter}\")/2",
                                UseExpression = true,
                             },
                         },
                });
                #region Classic DCC
                // Switches to DCC mode so the sphere below runs automatically, with moves both
                // before and after it (MoveType BOTH).
                ppTemplate.PartProgramElements.Add(
                    new ManDccMode()
                    {
                        Mode = ModeTypeEnum.DCC,
                    });

                // First automatic sphere: 4 hits in each of 2 rows, second angle range 0 to 90,
                // avoidance moves of 20 along the feature vector. Its nominal diameter comes from
                // the trace expression; TheoDiam and MeasDiam 25 are stored literals. Its measured
                // diameter (ManualSphere1.D) becomes DccSphere1's nominal, and its TDIAM becomes
                // LOC1's nominal.
                ppTemplate.PartProgramElements.Add(
                    new AutoSphere()
                    {
                        ID = Keywords.ManualSphere1,
                        CircleType = CircleTypeEnum.OUT,
                        TheoDiam = 25,
                        TheoDiamExpr = $"GETTRACEVALUE(\"{Keywords.CalSphereDiameter}\")",
                        MeasDiam = 25,
                        HitsNum = 4,
                        RowsNum = 2,
                        SampleHistNum = 0,
                        StartAngle1 = 0,
                        EndAngle1 = 0,
                        StartAngle2 = 0,
                        EndAngle2 = 90,
                        AngleVector = new Vector() { I = 1, J = 0, K = 0 },
                        MoveType = MoveTypeEnum.BOTH,
                        AvoidanceMoveDistance = 20,
                        AvoidenseMoveDirection = AvoidenseMoveDirectionEnum.AlongFeatureVecotr,
                        DisplayAdvanceParams = true,
                        DisplayProbeParams = true,
                        DisplayHits = false,
                    });

                // A1 starts again from STARTUP, not from the temporary alignment, and only moves
                // the origin to ManualSphere1's center. DCC_ALN recalls A1 by this ID, so renaming
                // it breaks that reference.
                ppTemplate.PartProgramElements.Add(new Alignment()
                {
                    ID = "A1",
                    RecallAlignmentID = "STARTUP",
                    AlignActions = new List<AlignAction>
                         {
                             new AlignByTranslate()
                             {
                                FeatureTranslatedTo = Keywords.ManualSphere1,
                                AxisTranslatedAlong = NormalAxisType.XAXIS,
                             },
                             new AlignByTranslate()
                             {
                                FeatureTranslatedTo = Keywords.ManualSphere1,
                                AxisTranslatedAlong = NormalAxisType.YAXIS,
                             },
                             new AlignByTranslate()
                             {
                                FeatureTranslatedTo = Keywords.ManualSphere1,
                                AxisTranslatedAlong = NormalAxisType.ZAXIS,
                             },
                         },
                });
                #endregion
                // Closes MAN_ALN, which also encloses the Classic DCC region.
                ppTemplate.PartProgramElements.Add(new EndGroup());
                #endregion

                if (ct.IsCancellationRequested)
                {
                    return null;
                }
                #region DCC Qualification
                // DCC_ALN refines the setup: shorter prehit and retract, a fixed touch speed, a
                // 9-hit sphere, the final alignment, a diameter check, and the two variables
                // (SphereDiameter and FirstOffset) that the timing sections rely on.
                ppTemplate.PartProgramElements.Add(
                    new Group()
                    {
                        ID = "DCC_ALN",
                        ShowDetails = true
                    });

                // 2.54 replaces the earlier 5. The approach moves in the timing sections add
                // PrehitD to half the probe diameter and half the sphere diameter, so this value
                // sets the gap left before each timed hit.
                ppTemplate.PartProgramElements.Add(
                    new Assign()
                    {
                        DestVar = Keywords.PrehitD,
                        Expression = $"2.54",
                    });
                // Retract takes the same 2.54.
                ppTemplate.PartProgramElements.Add(
                    new Assign()
                    {
                        DestVar = Keywords.RetractD,
                        Expression = $"2.54",
                    });
                ppTemplate.PartProgramElements.Add(
                   new PrehitDistance()
                   {
                       DistanceExpression = $"{Keywords.PrehitD}",
                       UseExpression = true,
                   });

                ppTemplate.PartProgramElements.Add(
                  new RetractDistance()
                  {
                      DistanceExpression = $"{Keywords.RetractD}",
                      UseExpression = true,
                  });

                // TraceValueExpr stores the variable's value at run time (2.54 here), not text
                // fixed when the template is built.
                ppTemplate.PartProgramElements.Add(
                    new TraceField()
                    {
                        TraceName = Keywords.PrehitDistance,
                        TraceValueExpr = Keywords.PrehitD,
                        DisplayMessage = LanguageManager.Instance["TypePrehitDistance"],
                        DisplayDuringExecution = DisplayTraceEnum.NO
                    });

                // Same for the retract distance; both traces are hidden during execution.
                ppTemplate.PartProgramElements.Add(
                    new TraceField()
                    {
                        TraceName = Keywords.RetractDistance,
                        TraceValueExpr = Keywords.RetractD,
                        DisplayMessage = LanguageManager.Instance["TypeRetractDistance"],
                        DisplayDuringExecution = DisplayTraceEnum.NO
                    });

                // Fixed touch speed of 3 for qualification; the timing sections set the speed per
                // pass from a variable.
                ppTemplate.PartProgramElements.Add(
                    new TouchSpeed()
                    {
                        Speed = 3,
                    });

                ppTemplate.PartProgramElements.Add(
                     new PrehitDistance()
                     {
                         DistanceExpression = $"{Keywords.PrehitD}",
                         UseExpression = true,
                     });

                ppTemplate.PartProgramElements.Add(
                  new RetractDistance()
                  {
                      DistanceExpression = $"{Keywords.RetractD}",
                      UseExpression = true,
                  });

                ppTemplate.PartProgramElements.Add(
                   new CheckDistance()
                   {
                       Distance = 20,
                       UseExpression = false,
                   });
                // Second and last MoveSpeed node, again using the caller's moveSpeed.
                ppTemplate.PartProgramElements.Add(
                   new MoveSpeed()
                   {
                       Speed = moveSpeed,
                   });
                // DccSphere1 uses 9 hits in 2 rows and takes its nominal diameter from the
                // measured ManualSphere1.D, so the two spheres are chained: a change in the first
                // sphere's result moves the second's nominal.
                ppTemplate.PartProgramElements.Add(
                   new AutoSphere()
                   {
                       ID = Keywords.DccSphere1,
                       CircleType = CircleTypeEnum.OUT,
                       TheoDiam = 25,
                       TheoDiamExpr = $"{Keywords.ManualSphere1}.D",
                       MeasDiam = 25,
                       HitsNum = 9,
                       RowsNum = 2,
                       SampleHistNum = 0,
                       StartAngle1 = 0,
                       EndAngle1 = 0,
                       StartAngle2 = 0,
                       EndAngle2 = 90,
                       AngleVector = new Vector() { I = 1, J = 0, K = 0 },
                       MoveType = MoveTypeEnum.BOTH,
                       AvoidanceMoveDistance = 20,
                       AvoidenseMoveDirection = AvoidenseMoveDirectionEnum.AlongFeatureVecotr,
                       DisplayAdvanceParams = false,
                       DisplayProbeParams = true,
                       DisplayHits = false,
                   });

                // The final alignment recalls A1 and puts the origin at DccSphere1's center. Every
                // later nominal position (points at ±SphereDiameter/2 on one axis, approach points
                // beyond them) assumes the origin is there.
                ppTemplate.PartProgramElements.Add(new Alignment()
                {
                    ID = Keywords.FinalAlignmentId,
                    RecallAlignmentID = "A1",
                    AlignActions = new List<AlignAction>
                             {
                                 new AlignByTranslate()
                                 {
                                    FeatureTranslatedTo = Keywords.DccSphere1,
                                    AxisTranslatedAlong = NormalAxisType.XAXIS,
                                 },
                                 new AlignByTranslate()
                                 {
                                    FeatureTranslatedTo = Keywords.DccSphere1,
                                    AxisTranslatedAlong = NormalAxisType.YAXIS,
                                 },
                                 new AlignByTranslate()
                                 {
                                    FeatureTranslatedTo = Keywords.DccSphere1,
                                    AxisTranslatedAlong = NormalAxisType.ZAXIS,
                                 },
                             },
                });

                // Location dimension on DccSphere1's diameter in millimetres, with nominal
                // ManualSphere1.TDIAM and ±0.05 tolerance; graphical and textual analysis are off.
                // Example: nominal 25 and measured 25.03 lie inside 24.95 to 25.05.
                ppTemplate.PartProgramElements.Add(
                   new LegacyLocation()
                   {
                       ID = "LOC1",
                       Units = UnitTypeEnum.MM,
                       Feat1 = Keywords.DccSphere1,
                       HalfAngle = false,
                       OutputType = LegacyDimensionOutputTypeEnum.BOTH,
                       Analysis = new LegacyDimensionAnalysis()
                       {
                           Graphical = false,
                           Textual = false,
                           Multiplier = 10
                       },
                       AxesOutput = new LegacyDimensionLocationAxisCollection()
                       {
                           new LegacyDimensionLocationAxisInfo()
                           {
                               Type = LegacyDimensionLocationAxisTypeEnum.D,
                               NominalExpr = $"{Keywords.ManualSphere1}.TDIAM" ,
                               PlusTol = 0.05,
                               MinusTol = 0.05,
                               Measured = 25,
                           },
                       }
                   });

                // SphereDiameter takes DccSphere1's measured diameter; every clearance height and
                // approach distance in the timing sections is computed from it rather than from
                // the trace.
                ppTemplate.PartProgramElements.Add(
                   new Assign()
                   {
                       DestVar = Keywords.SphereDiameter,
                       Expression = $"{Keywords.DccSphere1}.D",
                   });
                // FirstOffset is read while the default tip is active; ZDIFF later subtracts the Z
                // of SecondOffset, read with tip index 2, from this Z.
                ppTemplate.PartProgramElements.Add(
                    new Assign()
                    {
                        DestVar = Keywords.FirstOffset,
                        Expression = $"PROBEDATA(\"TOFFSET\")",
                    });
                // Closes DCC_ALN.
                ppTemplate.PartProgramElements.Add(new EndGroup());
                #endregion

                if (ct.IsCancellationRequested)
                {
                    return null;
                }

                #region Appendix: Calibrate probehead rotation

                // Runs only when calibrateProbeRotation is set; otherwise the program has no TIME
                // FOR TIP CHANGES group, no TIME_PER_TIP variable and no TIMEPERTIP trace.
                if (calibrateProbeRotation)
                {
                    ppTemplate.PartProgramElements.Add(
                       new Group()
                       {
                           ID = "TIME FOR TIP CHANGES",
                           ShowDetails = true
                       });

                    // The await comes before the clock is read, so V1 is taken once everything
                    // ahead of it has finished and only the tip changes lie between V1 and V2.
                    ppTemplate.PartProgramElements.Add(
                         new ExecutionAwait());
                    // V1 holds the elapsed execution time formatted with "ss"; V2 is read the same
                    // way after the tip changes.
                    ppTemplate.PartProgramElements.Add(
                     new Assign()
                     {
                         DestVar = "V1",
                         Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(),\"ss\")",
                     });

                    // First of five name and shank-vector pairs, repeated three times in the same
                    // order for 15 tip selections: T1A90B-180 {0,-1,0}, T1A90B90 {-1,0,0},
                    // T1A90B-90 {1,0,0}, T1A90B0 {0,1,0}, T1A0B0 {0,0,1}.
                    ppTemplate.PartProgramElements.Add(
                     new TipData()
                     {
                         TipName = "T1A90B-180",
                         PreferShangIJK = preferShankIJK,
                         ShankIJK = new double[] { 0, -1, 0 },
                     });

                    ppTemplate.PartProgramElements.Add(
                     new TipData()
                     {
                         TipName = "T1A90B90",
                         PreferShangIJK = preferShankIJK,
                         ShankIJK = new double[] { -1, 0, 0 },
                     });

                    ppTemplate.PartProgramElements.Add(
                   new TipData()
                   {
                       TipName = "T1A90B-90",
                       PreferShangIJK = preferShankIJK,
                       ShankIJK = new double[] { 1, 0, 0 },
                   });

                    ppTemplate.PartProgramElements.Add(
                    new TipData()
                    {
                        TipName = "T1A90B0",
                        PreferShangIJK = preferShankIJK,
                        ShankIJK = new double[] { 0, 1, 0 },
                    });

                    // Each round ends on T1A0B0, so the next round starts with a change from
                    // T1A0B0 to T1A90B-180.
                    ppTemplate.PartProgramElements.Add(
                    new TipData()
                    {
                        TipName = "T1A0B0",
                        PreferShangIJK = preferShankIJK,
                        ShankIJK = new double[] { 0, 0, 1 },
                    });
                    // Second round, in the same order as the first.
                    ppTemplate.PartProgramElements.Add(
                     new TipData()
                     {
                         TipName = "T1A90B-180",
                         PreferShangIJK = preferShankIJK,
                         ShankIJK = new double[] { 0, -1, 0 },
                     });

                    ppTemplate.PartProgramElements.Add(
                     new TipData()
                     {
                         TipName = "T1A90B90",
                         PreferShangIJK = preferShankIJK,
                         ShankIJK = new double[] { -1, 0, 0 },
                     });

                    ppTemplate.PartProgramElements.Add(
                   new TipData()
                   {
                       TipName = "T1A90B-90",
                       PreferShangIJK = preferShankIJK,
                       ShankIJK = new double[] { 1, 0, 0 },
                   });

                    ppTemplate.PartProgramElements.Add(
                    new TipData()
                    {
                        TipName = "T1A90B0",
                        PreferShangIJK = preferShankIJK,
                        ShankIJK = new double[] { 0, 1, 0 },
                    });

                    ppTemplate.PartProgramElements.Add(
                    new TipData()
                    {
                        TipName = "T1A0B0",
                        PreferShangIJK = preferShankIJK,
                        ShankIJK = new double[] { 0, 0, 1 },
                    });
                    // Third round; afterwards the active tip is T1A0B0, the name GetTipName(0,
                    // false) returns.
                    ppTemplate.PartProgramElements.Add(
                     new TipData()
                     {
                         TipName = "T1A90B-180",
                         PreferShangIJK = preferShankIJK,
                         ShankIJK = new double[] { 0, -1, 0 },
                     });

                    ppTemplate.PartProgramElements.Add(
                     new TipData()
                     {
                         TipName = "T1A90B90",
                         PreferShangIJK = preferShankIJK,
                         ShankIJK = new double[] { -1, 0, 0 },
                     });

                    ppTemplate.PartProgramElements.Add(
                   new TipData()
                   {
                       TipName = "T1A90B-90",
                       PreferShangIJK = preferShankIJK,
                       ShankIJK = new double[] { 1, 0, 0 },
                   });

                    ppTemplate.PartProgramElements.Add(
                    new TipData()
                    {
                        TipName = "T1A90B0",
                        PreferShangIJK = preferShankIJK,
                        ShankIJK = new double[] { 0, 1, 0 },
                    });

                    ppTemplate.PartProgramElements.Add(
                    new TipData()
                    {
                        TipName = "T1A0B0",
                        PreferShangIJK = preferShankIJK,
                        ShankIJK = new double[] { 0, 0, 1 },
                    });

                    // Awaiting before V2 keeps every queued tip change inside the timed span.
                    ppTemplate.PartProgramElements.Add(new ExecutionAwait());
                    ppTemplate.PartProgramElements.Add(
                   new Assign()
                   {
                       DestVar = "V2",
                       Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(),\"ss\")",
                   });

                    // Elapsed seconds between V1 and V2 are divided by 15 to give seconds per tip
                    // change. Example: V1 = 10 and V2 = 55 give 45 / 15 = 3 s. The divisor is a
                    // fixed literal, so it does not follow the number of TipData nodes added
                    // above.
                    ppTemplate.PartProgramElements.Add(
                        new Assign()
                        {
                            DestVar = "TIME_PER_TIP",
                            Expression = "(V2 - V1) / 15",
                        });

                    // TIMEPERTIP is hidden and has Report set to false, unlike the hit and
                    // tool-change traces, which have Report set to true.
                    ppTemplate.PartProgramElements.Add(
                    new TraceField()
                    {
                        TraceName = "TIMEPERTIP",
                        TraceValueExpr = "TIME_PER_TIP",
                        DisplayMessage = LanguageManager.Instance["TimeChangeOneTip"],
                        DisplayDuringExecution = DisplayTraceEnum.NO,
                        Report = false,
                    });

                    // Closes TIME FOR TIP CHANGES; nothing outside this branch reads TIME_PER_TIP.
                    ppTemplate.PartProgramElements.Add(new EndGroup());


                }
                #endregion


                if (ct.IsCancellationRequested)
                {
                    return null;
                }

                #region Appendix: Calibrate hit time without fastprobe

                // TIME FOR HIT is always added. Loop L1 makes four passes, one per touch speed;
                // each pass averages hit times on the top (+Z) with tip 0, the +X side with tip 1
                // and the -Y side with tip 2, then appends the three averages to HITSTRING.
                ppTemplate.PartProgramElements.Add(
                   new Group()
                   {
                       ID = "TIME FOR HIT",
                       ShowDetails = true
                   });

                // Fixed bounds 1 to 4; the matching EndLoop comes after the HITSTRING blocks, so
                // every node up to there repeats once per pass.
                ppTemplate.PartProgramElements.Add(
                    new Loop()
                    {

                        ID = "L1",
                        StartNumber = 1,
                        EndNumber = 4,
                        ShowIds = false,
                    });

                // Back to the default tip at the start of each pass, because the previous pass
                // ended on tip index 2.
                ppTemplate.PartProgramElements.Add(
                    new TipData()
                    {
                        TipName = GetTipName(0, isDCCSuccess),
                        PreferShangIJK = preferShankIJK,
                        ShankIJK = GetTipShangIJK(0),
                    });

                // Stores the current probe position in PNT1 so the If below lifts the probe only
                // when it is lower than the clearance height.
                ppTemplate.PartProgramElements.Add(
               new ReadPoint()
               {
                   ID = "PNT1",
               });

                // Example: SphereDiameter 25 gives a clearance of 45; a probe at Z 30 is raised to
                // Z 45 and one at Z 60 stays where it is. Z is measured from the final alignment's
                // origin at the sphere center.
                ppTemplate.PartProgramElements.Add(
             new If()
             {
                 Expression = $"PNT1.Z < {Keywords.SphereDiameter} + 20",
             });

                // Only Z gets a target value; X and Y are passed as NA.
                ppTemplate.PartProgramElements.Add(
               new Move()
               {
                   Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                   MoveXExpr = "NA",
                   MoveYExpr = "NA",
                   MoveZExpr = $"{Keywords.SphereDiameter} + 20",
               });

                ppTemplate.PartProgramElements.Add(
                    new IfEnd());

                // Four separate If blocks, one per value of L1, pick which touch-speed trace is
                // copied into the TouchSpeed variable; exactly one matches on each of the four
                // passes.
                ppTemplate.PartProgramElements.Add(
                    new If()
                    {
                        Expression = $"L1 == 1",
                    });

                ppTemplate.PartProgramElements.Add(
                   new Assign()
                   {
                       DestVar = Keywords.TouchSpeed,
                       Expression = $"GETTRACEVALUE(\"{Keywords.TouchSpeed1}\")",
                   });

                ppTemplate.PartProgramElements.Add(
                    new IfEnd());

                ppTemplate.PartProgramElements.Add(
                   new If()
                   {
                       Expression = $"L1 == 2",
                   });

                ppTemplate.PartProgramElements.Add(
                   new Assign()
                   {
                       DestVar = Keywords.TouchSpeed,
                       Expression = $"GETTRACEVALUE(\"{Keywords.TouchSpeed2}\")",
                   });

                ppTemplate.PartProgramElements.Add(
                    new IfEnd());

                ppTemplate.PartProgramElements.Add(
                   new If()
                   {
                       Expression = $"L1 == 3",
                   });

                ppTemplate.PartProgramElements.Add(
                   new Assign()
                   {
                       DestVar = Keywords.TouchSpeed,
                       Expression = $"GETTRACEVALUE(\"{Keywords.TouchSpeed3}\")",
                   });

                ppTemplate.PartProgramElements.Add(
                    new IfEnd());

                ppTemplate.PartProgramElements.Add(
                  new If()
                  {
                      Expression = $"L1 == 4",
                  });

                ppTemplate.PartProgramElements.Add(
                   new Assign()
                   {
                       DestVar = Keywords.TouchSpeed,
                       Expression = $"GETTRACEVALUE(\"{Keywords.TouchSpeed4}\")",
                   });

                ppTemplate.PartProgramElements.Add(
                    new IfEnd());

                // Applies the chosen speed through the variable, so this node is identical on all
                // four passes.
                ppTemplate.PartProgramElements.Add(
                    new TouchSpeed()
                    {
                        SpeedExpr = Keywords.TouchSpeed,
                    });

                // Positions the probe above the sphere center. Example: PROBEDATA("DIAM") 4,
                // PrehitD 2.54 and SphereDiameter 25 give Z = 2 + 2.54 + 12.5 = 17.04.
                ppTemplate.PartProgramElements.Add(
                    new Move()
                    {
                        Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                        MoveXExpr = $"0",
                        MoveYExpr = $"0",
                        MoveZExpr = $"PROBEDATA(\"DIAM\")/2 + {Keywords.PrehitD} + {Keywords.SphereDiameter}/2",
                    });
                // The per-hit variables are set to 0 at the start of each pass, before the three
                // averages are computed again.
                ppTemplate.PartProgramElements.Add(
                     new Assign()
                     {
                         DestVar = $"TIME_PER_HIT",
                         Expression = $"0",
                     });
                ppTemplate.PartProgramElements.Add(
                   new Assign()
                   {
                       DestVar = $"TIME_PER_HIT1",
                       Expression = $"0",
                   });

                ppTemplate.PartProgramElements.Add(
                  new Assign()
                  {
                      DestVar = $"TIME_PER_HIT2",
                      Expression = $"0",
                  });

                ppTemplate.PartProgramElements.Add(
                  new Assign()
                  {
                      DestVar = $"TIME_PER_HIT3",
                      Expression = $"0",
                  });
                // Awaiting before V3 lets the approach move above finish first, so it falls
                // outside the timed hits.
                ppTemplate.PartProgramElements.Add(
                   new ExecutionAwait());
                ppTemplate.PartProgramElements.Add(
                    new Assign()
                    {
                        DestVar = "V3",
                        Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(), \"ss\")",
                    });

                // L2 repeats the same single top point NumberOfHitsOfSphere times (9 as assigned
                // above) so the elapsed time can be averaged over them.
                ppTemplate.PartProgramElements.Add(
                    new Loop()
                    {
                        ID = "L2",
                        StartNumber = 1,
                        EndNumberExpr = Keywords.NumberOfHitsOfSphere,
                        ShowIds = true,
                    });

                // Top point, nominal (0, 0, SphereDiameter/2) with vector (0, 0, 1): 12.5 above
                // the origin for a 25 sphere. Its target is the same as its nominal.
                ppTemplate.PartProgramElements.Add(new AutoVectorPoint()
                {
                    ID = Keywords.HitPointZ,
                    TheoXExpr = "0",
                    TheoYExpr = "0",
                    TheoZExpr = $"{Keywords.SphereDiameter}/2",
                    TheoIExpr = "0",
                    TheoJExpr = "0",
                    TheoKExpr = "1",
                    TargetXExpr = "0",
                    TargetYExpr = "0",
                    TargetZExpr = $"{Keywords.SphereDiameter}/2",
                    TargetIExpr = "0",
                    TargetJExpr = "0",
                    TargetKExpr = "1",
                    TargetPoint = null,
                    DisplayAdvanceParams = false,
                    DisplayProbeParams = true,
                    DisplayHits = false,
                    MoveType = MoveTypeEnum.NO,
                });
                // Closes L2 only; L1 stays open.
                ppTemplate.PartProgramElements.Add(
                    new EndLoop());

                ppTemplate.PartProgramElements.Add(
                    new ExecutionAwait());
                // V4 follows another await, so the last hit of L2 is done before the clock is
                // read.
                ppTemplate.PartProgramElements.Add(
                   new Assign()
                   {
                       DestVar = "V4",
                       Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(),\"ss\")",
                   });

                // Average seconds per top hit. Example: V3 = 12 and V4 = 30 with 9 hits give (30 -
                // 12) / 9 = 2.
                ppTemplate.PartProgramElements.Add(
                 new Assign()
                 {
                     DestVar = $"TIME_PER_HIT1",
                     Expression = $"(V4-V3)/{Keywords.NumberOfHitsOfSphere}",
                 });

                // Tip index 1 (T1A90B-90, shank {1, 0, 0}) is used for the +X side.
                ppTemplate.PartProgramElements.Add(
                    new TipData()
                    {
                        TipName = GetTipName(1, isDCCSuccess),
                        PreferShangIJK = preferShankIJK,
                        ShankIJK = GetTipShangIJK(1),
                    });
                // Moves out along X to SphereDiameter + 20 (45 for a 25 sphere) before the side
                // approach; Y and Z are NA in this move.
                ppTemplate.PartProgramElements.Add(
                    new Move()
                    {
                        Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                        MoveXExpr = $"{Keywords.SphereDiameter} + 20",
                        MoveYExpr = $"NA",
                        MoveZExpr = $"NA",
                    });

                // Side approach on +X at DIAM/2 + PrehitD + SphereDiameter/2, 17.04 with the
                // numbers used above, at Y 0 and Z 0.
                ppTemplate.PartProgramElements.Add(
                   new Move()
                   {
                       Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                       MoveXExpr = $"PROBEDATA(\"DIAM\")/2 + {Keywords.PrehitD} + {Keywords.SphereDiameter}/2",
                       MoveYExpr = $"0",
                       MoveZExpr = $"0",
                   });
                ppTemplate.PartProgramElements.Add(
                 new ExecutionAwait());
                // Start time for the +X hits, taken after the await so both approach moves are
                // excluded.
                ppTemplate.PartProgramElements.Add(
                    new Assign()
                    {
                        DestVar = "V5",
                        Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(),\"ss\")",
                    });

                // L3 uses the same hit count as L2.
                ppTemplate.PartProgramElements.Add(
                    new Loop()
                    {
                        ID = "L3",
                        StartNumber = 1,
                        EndNumberExpr = Keywords.NumberOfHitsOfSphere,
                        ShowIds = true,
                    });

                // +X point at nominal (SphereDiameter/2, 0, 0) with vector (1, 0, 0). The
                // MeasPoint X of 12.5 is a literal and does not follow SphereDiameter.
                ppTemplate.PartProgramElements.Add(new AutoVectorPoint()
                {
                    ID = Keywords.HitPointX,
                    TheoXExpr = $"{Keywords.SphereDiameter}/2",
                    TheoYExpr = "0",
                    TheoZExpr = "0",
                    TheoIExpr = "1",
                    TheoJExpr = "0",
                    TheoKExpr = "0",
                    TargetXExpr = $"{Keywords.SphereDiameter}/2",
                    TargetYExpr = "0",
                    TargetZExpr = "0",
                    TargetIExpr = "1",
                    TargetJExpr = "0",
                    TargetKExpr = "0",
                    TargetPoint = null,
                    MeasPoint = new VectorPoint()
                    {
                        Point = new Point()
                        {
                            X = 12.5,
                            Y = 0,
                            Z = 0,
                        },
                        Vector = new Vector()
                        {
                            I = 1,
                            J = 0,
                            K = 0,
                        },
                    },
                    DisplayAdvanceParams = false,
                    DisplayProbeParams = true,
                    DisplayHits = false,
                    MoveType = MoveTypeEnum.NO,
                });
                ppTemplate.PartProgramElements.Add(
                    new EndLoop());

                ppTemplate.PartProgramElements.Add(
                    new ExecutionAwait());
                ppTemplate.PartProgramElements.Add(
                   new Assign()
                   {
                       DestVar = "V6",
                       Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(),\"ss\")",
                   });

                // Average per +X hit over the same count.
                ppTemplate.PartProgramElements.Add(
                 new Assign()
                 {
                     DestVar = $"TIME_PER_HIT2",
                     Expression = $"(V6-V5)/{Keywords.NumberOfHitsOfSphere}",
                 });

                // Tip index 2 (T1A90B-180, shank {0, -1, 0}) is used for the -Y side.
                ppTemplate.PartProgramElements.Add(
                    new TipData()
                    {
                        TipName = GetTipName(2, isDCCSuccess),
                        PreferShangIJK = preferShankIJK,
                        ShankIJK = GetTipShangIJK(2),
                    });
                // Mirror of the +X approach on -Y: first Y = -(SphereDiameter + 20), e.g. -45.
                ppTemplate.PartProgramElements.Add(
                  new Move()
                  {
                      Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                      MoveXExpr = $"NA",
                      MoveYExpr = $"-1*({Keywords.SphereDiameter} +20)",
                      MoveZExpr = $"NA",
                  });

                // Then Y = -(DIAM/2 + PrehitD + SphereDiameter/2), e.g. -17.04 with the numbers
                // above.
                ppTemplate.PartProgramElements.Add(
                   new Move()
                   {
                       Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                       MoveXExpr = $"0",
                       MoveYExpr = $"-1*(PROBEDATA(\"DIAM\")/2 + {Keywords.PrehitD} + {Keywords.SphereDiameter}/2)",
                       MoveZExpr = $"0",
                   });
                ppTemplate.PartProgramElements.Add(
                 new ExecutionAwait());
                // Start time for the -Y hits.
                ppTemplate.PartProgramElements.Add(
                    new Assign()
                    {
                        DestVar = "V7",
                        Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(),\"ss\")",
                    });

                ppTemplate.PartProgramElements.Add(
                    new Loop()
                    {
                        ID = "L4",
                        StartNumber = 1,
                        EndNumberExpr = Keywords.NumberOfHitsOfSphere,
                        ShowIds = true,
                    });

                // -Y point at (0, -SphereDiameter/2, 0) with vector (0, -1, 0); with a 25 sphere
                // the nominal Y is -12.5, which matches the MeasPoint literal.
                ppTemplate.PartProgramElements.Add(new AutoVectorPoint()
                {
                    ID = Keywords.HitPointMinSY,
                    TheoXExpr = "0",
                    TheoYExpr = $"-{Keywords.SphereDiameter}/2",
                    TheoZExpr = "0",
                    TheoIExpr = "0",
                    TheoJExpr = "-1",
                    TheoKExpr = "0",
                    TargetXExpr = "0",
                    TargetYExpr = $"-{Keywords.SphereDiameter}/2",
                    TargetZExpr = "0",
                    TargetIExpr = "0",
                    TargetJExpr = "-1",
                    TargetKExpr = "0",
                    TargetPoint = null,
                    MeasPoint = new VectorPoint()
                    {
                        Point = new Point()
                        {
                            X = 0,
                            Y = -12.5,
                            Z = 0,
                        },
                        Vector = new Vector()
                        {
                            I = 0,
                            J = -1,
                            K = 0,
                        },
                    },
                    DisplayAdvanceParams = false,
                    DisplayProbeParams = true,
                    DisplayHits = false,
                    MoveType = MoveTypeEnum.NO,
                });
                ppTemplate.PartProgramElements.Add(
                    new EndLoop());

                ppTemplate.PartProgramElements.Add(
                    new ExecutionAwait());
                ppTemplate.PartProgramElements.Add(
                   new Assign()
                   {
                       DestVar = "V8",
                       Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(),\"ss\")",
                   });

                // Third average, for the -Y side; all three values HITSTRING needs are now set.
                ppTemplate.PartProgramElements.Add(
                 new Assign()
                 {
                     DestVar = $"TIME_PER_HIT3",
                     Expression = $"(V8-V7)/{Keywords.NumberOfHitsOfSphere}",
                 });
                // SecondOffset is read while tip index 2 is active, so ZDIFF compares this tip's
                // offset with the default tip's FirstOffset.
                ppTemplate.PartProgramElements.Add(
                    new Assign()
                    {
                        DestVar = Keywords.SecondOffset,
                        Expression = $"PROBEDATA(\"TOFFSET\")",
                    });
                // Example: FirstOffset.Z 200 and SecondOffset.Z 180 give ZDIFF 20. The fast-probe
                // section uses ZDIFF again without computing it anew.
                ppTemplate.PartProgramElements.Add(
                  new Assign()
                  {
                      DestVar = "ZDIFF",
                      Expression = $"{Keywords.FirstOffset}.Z-{Keywords.SecondOffset}.Z",
                  });
                // Lifts the probe before the next pass selects the default tip again: with ZDIFF
                // 20 and SphereDiameter 25 the target Z is 65.
                ppTemplate.PartProgramElements.Add(
                   new Move()
                   {
                       Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                       MoveXExpr = $"NA",
                       MoveYExpr = $"NA",
                       MoveZExpr = $"ZDIFF + {Keywords.SphereDiameter} + 20",
                   });

                ppTemplate.PartProgramElements.Add(
                    new If()
                    {
                        Expression = $"L1 == 1",
                    });

                // Pass 1 starts HITSTRING with "[ " and one brace group. The doubled braces are
                // escapes in the C# interpolated string, so the program expression holds single
                // braces. Example with touch speed 2 and averages 2, 2.5, 2.2: "[ {2, 2,2.5,2.2},
                // ".
                ppTemplate.PartProgramElements.Add(
                   new Assign()
                   {
                       DestVar = "HITSTRING",
                       Expression = $"\"[ {{\" + TOUCHSPEED + \", \" + TIME_PER_HIT1 + \",\" + TIME_PER_HIT2 + \",\" + TIME_PER_HIT3 + \"}}, \""
                   });
                ppTemplate.PartProgramElements.Add(
                   new IfEnd());
                ppTemplate.PartProgramElements.Add(
                   new If()
                   {
                       Expression = $"L1 == 2",
                   });
                // Passes 2 and 3 append to the existing text, each group ending in ", ".
                ppTemplate.PartProgramElements.Add(
                 new Assign()
                 {
                     DestVar = "HITSTRING",
                     Expression = $"HITSTRING + \"{{\" + TOUCHSPEED + \", \" + TIME_PER_HIT1 + \",\" + TIME_PER_HIT2 + \",\" + TIME_PER_HIT3 + \"}}, \""
                 });
                ppTemplate.PartProgramElements.Add(
                  new IfEnd());
                ppTemplate.PartProgramElements.Add(
                   new If()
                   {
                       Expression = $"L1 == 3",
                   });
                ppTemplate.PartProgramElements.Add(
                 new Assign()
                 {
                     DestVar = "HITSTRING",
                     Expression = $"HITSTRING + \"{{\" + TOUCHSPEED + \", \" + TIME_PER_HIT1 + \",\" + TIME_PER_HIT2 + \",\" + TIME_PER_HIT3 + \"}}, \""
                 });
                ppTemplate.PartProgramElements.Add(
                  new IfEnd());
                ppTemplate.PartProgramElements.Add(
                  new If()
                  {
                      Expression = $"L1 == 4",
                  });
                // Pass 4 closes the list with " ]", so the finished value has four brace groups,
                // one per touch speed, in L1 order.
                ppTemplate.PartProgramElements.Add(
                 new Assign()
                 {
                     DestVar = "HITSTRING",
                     Expression = $"HITSTRING + \"{{\" + TOUCHSPEED + \", \" + TIME_PER_HIT1 + \",\" + TIME_PER_HIT2 + \",\" + TIME_PER_HIT3 + \"}} ]\""
                 });
                ppTemplate.PartProgramElements.Add(
                  new IfEnd());
                // Closes L1; every node since the L1 Loop node runs once per touch speed.
                ppTemplate.PartProgramElements.Add(
                    new EndLoop());
                // HITSTRING is hidden during execution and has Report set to true.
                ppTemplate.PartProgramElements.Add(
                    new TraceField()
                    {
                        TraceName = "TIMEPERHIT",
                        TraceValueExpr = "HITSTRING",
                        DisplayMessage = LanguageManager.Instance["TimePerHit"],
                        DisplayDuringExecution = DisplayTraceEnum.NO,
                        Report = true,
                    });
                // Closes TIME FOR HIT; the nodes after it sit outside any group.
                ppTemplate.PartProgramElements.Add(new EndGroup());
                #endregion
                #region Appendix: Calibrate probehead rotation without fastprobe
                // Reselects the default tip name with shank {0, 0, 1} written out (the vector
                // GetTipShangIJK(0) returns), then lifts if needed, so the optional sections start
                // from the same tip.
                ppTemplate.PartProgramElements.Add(
                     new TipData()
                     {
                         TipName = GetTipName(0, isDCCSuccess),
                         PreferShangIJK = preferShankIJK,
                         ShankIJK = new double[] { 0, 0, 1 },
                     });

                ppTemplate.PartProgramElements.Add(
                    new ReadPoint()
                    {
                        ID = "PNT_CALIBRATION_END",
                    });

                // Same rule as in L1: lift only when below SphereDiameter + 20.
                ppTemplate.PartProgramElements.Add(
                 new If()
                 {
                     Expression = $"PNT_CALIBRATION_END.Z < {Keywords.SphereDiameter} + 20",
                 });

                ppTemplate.PartProgramElements.Add(
               new Move()
               {
                   Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                   MoveXExpr = "NA",
                   MoveYExpr = "NA",
                   MoveZExpr = $"{Keywords.SphereDiameter} + 20",
               });

                ppTemplate.PartProgramElements.Add(
                    new IfEnd());
                #endregion

                if (ct.IsCancellationRequested)
                {
                    return null;
                }
                #region Appendix: Calibrate hit time with fastprobe

                // Mirrors TIME FOR HIT with loop F1, V9–V14, TIME_PER_FHITn and FHITSTRING, and
                // reuses PrehitD, SphereDiameter and the ZDIFF from TIME FOR HIT.
                if (fastProbeOn)  //仅仅开启快扫时需要校快扫和正常模式切换时间
                {
                    ppTemplate.PartProgramElements.Add(
                      new Group()
                      {
                          ID = "TIME FOR FASTPROBE HIT",
                          ShowDetails = true
                      });

                    // F1 also makes four passes with fixed bounds; its EndLoop comes after the
                    // FHITSTRING blocks.
                    ppTemplate.PartProgramElements.Add(
                    new Loop()
                    {

                        ID = "F1",
                        StartNumber = 1,
                        EndNumber = 4,
                        ShowIds = false,
                    });

                    // Fast-probe mode is switched on at the start of each pass and off after its
                    // last hit but before V14 is read, so the final timing includes the mode
                    // switch back.
                    ppTemplate.PartProgramElements.Add(new FastProbeMode()
                    {
                        Mode = FastProbeModeEnum.ON,
                    });

                    // Default tip at the start of each fast-probe pass, as in L1.
                    ppTemplate.PartProgramElements.Add(
                       new TipData()
                       {
                           TipName = GetTipName(0, isDCCSuccess),
                           PreferShangIJK = preferShankIJK,
                           ShankIJK = GetTipShangIJK(0),
                       });

                    // PNTF1 holds the current position for the clearance check, as PNT1 does in
                    // L1.
                    ppTemplate.PartProgramElements.Add(
                   new ReadPoint()
                   {
                       ID = "PNTF1",
                   });

                    ppTemplate.PartProgramElements.Add(
                 new If()
                 {
                     Expression = $"PNTF1.Z < {Keywords.SphereDiameter} + 20",
                 });

                    ppTemplate.PartProgramElements.Add(
                   new Move()
                   {
                       Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                       MoveXExpr = "NA",
                       MoveYExpr = "NA",
                       MoveZExpr = $"{Keywords.SphereDiameter} + 20",
                   });

                    ppTemplate.PartProgramElements.Add(
                        new IfEnd());

                    // Same four-way touch-speed choice as in L1, keyed on F1.
                    ppTemplate.PartProgramElements.Add(
                    new If()
                    {
                        Expression = $"F1 == 1",
                    });

                    ppTemplate.PartProgramElements.Add(
                       new Assign()
                       {
                           DestVar = Keywords.TouchSpeed,
                           Expression = $"GETTRACEVALUE(\"{Keywords.TouchSpeed1}\")",
                       });


                    ppTemplate.PartProgramElements.Add(
                       new IfEnd());

                    ppTemplate.PartProgramElements.Add(
                       new If()
                       {
                           Expression = $"F1 == 2",
                       });

                    ppTemplate.PartProgramElements.Add(
                       new Assign()
                       {
                           DestVar = Keywords.TouchSpeed,
                           Expression = $"GETTRACEVALUE(\"{Keywords.TouchSpeed2}\")",
                       });

                    ppTemplate.PartProgramElements.Add(
                        new IfEnd());

                    ppTemplate.PartProgramElements.Add(
                       new If()
                       {
                           Expression = $"F1 == 3",
                       });

                    ppTemplate.PartProgramElements.Add(
                       new Assign()
                       {
                           DestVar = Keywords.TouchSpeed,
                           Expression = $"GETTRACEVALUE(\"{Keywords.TouchSpeed3}\")",
                       });

                    ppTemplate.PartProgramElements.Add(
                        new IfEnd());

                    ppTemplate.PartProgramElements.Add(
                      new If()
                      {
                          Expression = $"F1 == 4",
                      });

                    ppTemplate.PartProgramElements.Add(
                       new Assign()
                       {
                           DestVar = Keywords.TouchSpeed,
                           Expression = $"GETTRACEVALUE(\"{Keywords.TouchSpeed4}\")",
                       });

                    ppTemplate.PartProgramElements.Add(
                        new IfEnd());

                    // Applies the chosen speed through the variable.
                    ppTemplate.PartProgramElements.Add(
                        new TouchSpeed()
                        {
                            SpeedExpr = Keywords.TouchSpeed,
                        });

                    // Same approach point above the sphere as in L1, e.g. Z 17.04.
                    ppTemplate.PartProgramElements.Add(
                        new Move()
                        {
                            Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                            MoveXExpr = $"0",
                            MoveYExpr = $"0",
                            MoveZExpr = $"PROBEDATA(\"DIAM\")/2 + {Keywords.PrehitD} + {Keywords.SphereDiameter}/2",
                        });

                    // Fast-probe averages are set to 0 at the start of each pass.
                    ppTemplate.PartProgramElements.Add(
                            new Assign()
                            {
                                DestVar = $"TIME_PER_FHIT",
                                Expression = $"0",
                            });

                    ppTemplate.PartProgramElements.Add(
                       new Assign()
                       {
                           DestVar = $"TIME_PER_FHIT1",
                           Expression = $"0",
                       });

                    ppTemplate.PartProgramElements.Add(
                      new Assign()
                      {
                          DestVar = $"TIME_PER_FHIT2",
                          Expression = $"0",
                      });

                    ppTemplate.PartProgramElements.Add(
                      new Assign()
                      {
                          DestVar = $"TIME_PER_FHIT3",
                          Expression = $"0",
                      });

                    // V9 and V10 are assigned again in the tool-change section, which replaces
                    // these values with its own readings.
                    ppTemplate.PartProgramElements.Add(
                        new ExecutionAwait());

                    ppTemplate.PartProgramElements.Add(
                      new Assign()
                      {
                          DestVar = "V9",
                          Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(), \"ss\")",
                      });

                    // F2 runs the top point NumberOfHitsOfSphere times.
                    ppTemplate.PartProgramElements.Add(
                        new Loop()
                        {
                            ID = "F2",
                            StartNumber = 1,
                            EndNumberExpr = Keywords.NumberOfHitsOfSphere,
                            ShowIds = true,
                        });

                    // Same nominal and target as HitPointZ, under a separate ID.
                    ppTemplate.PartProgramElements.Add(new AutoVectorPoint()
                    {
                        ID = Keywords.FHitPointZ,
                        TheoXExpr = "0",
                        TheoYExpr = "0",
                        TheoZExpr = $"{Keywords.SphereDiameter}/2",
                        TheoIExpr = "0",
                        TheoJExpr = "0",
                        TheoKExpr = "1",
                        TargetXExpr = "0",
                        TargetYExpr = "0",
                        TargetZExpr = $"{Keywords.SphereDiameter}/2",
                        TargetIExpr = "0",
                        TargetJExpr = "0",
                        TargetKExpr = "1",
                        TargetPoint = null,
                        DisplayAdvanceParams = false,
                        DisplayProbeParams = true,
                        DisplayHits = false,
                        MoveType = MoveTypeEnum.NO,
                    });
                    ppTemplate.PartProgramElements.Add(
                        new EndLoop());
                    ppTemplate.PartProgramElements.Add(
                       new ExecutionAwait());

                    ppTemplate.PartProgramElements.Add(
                   new Assign()
                   {
                       DestVar = "V10",
                       Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(),\"ss\")",
                   });

                    // Average per fast-probe top hit; e.g. V10 - V9 = 9 over 9 hits gives 1.
                    ppTemplate.PartProgramElements.Add(
                     new Assign()
                     {
                         DestVar = $"TIME_PER_FHIT1",
                         Expression = $"(V10-V9)/{Keywords.NumberOfHitsOfSphere}",
                     });

                    // Tip index 1 for the +X side, as in L1.
                    ppTemplate.PartProgramElements.Add(
                       new TipData()
                       {
                           TipName = GetTipName(1, isDCCSuccess),
                           PreferShangIJK = preferShankIJK,
                           ShankIJK = GetTipShangIJK(1),
                       });
                    ppTemplate.PartProgramElements.Add(
                        new Move()
                        {
                            Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                            MoveXExpr = $"{Keywords.SphereDiameter} + 20",
                            MoveYExpr = $"NA",
                            MoveZExpr = $"NA",
                        });

                    // +X approach at DIAM/2 + PrehitD + SphereDiameter/2.
                    ppTemplate.PartProgramElements.Add(
                       new Move()
                       {
                           Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                           MoveXExpr = $"PROBEDATA(\"DIAM\")/2 + {Keywords.PrehitD} + {Keywords.SphereDiameter}/2",
                           MoveYExpr = $"0",
                           MoveZExpr = $"0",
                       });
                    ppTemplate.PartProgramElements.Add(
                     new ExecutionAwait());
                    ppTemplate.PartProgramElements.Add(
                        new Assign()
                        {
                            DestVar = "V11",
                            Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(),\"ss\")",
                        });

                    // F3 uses the same hit count.
                    ppTemplate.PartProgramElements.Add(
                        new Loop()
                        {
                            ID = "F3",
                            StartNumber = 1,
                            EndNumberExpr = Keywords.NumberOfHitsOfSphere,
                            ShowIds = true,
                        });

                    // Same +X geometry and MeasPoint literal as HitPointX.
                    ppTemplate.PartProgramElements.Add(new AutoVectorPoint()
                    {
                        ID = Keywords.FHitPointX,
                        TheoXExpr = $"{Keywords.SphereDiameter}/2",
                        TheoYExpr = "0",
                        TheoZExpr = "0",
                        TheoIExpr = "1",
                        TheoJExpr = "0",
                        TheoKExpr = "0",
                        TargetXExpr = $"{Keywords.SphereDiameter}/2",
                        TargetYExpr = "0",
                        TargetZExpr = "0",
                        TargetIExpr = "1",
                        TargetJExpr = "0",
                        TargetKExpr = "0",
                        TargetPoint = null,
                        MeasPoint = new VectorPoint()
                        {
                            Point = new Point()
                            {
                                X = 12.5,
                                Y = 0,
                                Z = 0,
                            },
                            Vector = new Vector()
                            {
                                I = 1,
                                J = 0,
                                K = 0,
                            },
                        },
                        DisplayAdvanceParams = false,
                        DisplayProbeParams = true,
                        DisplayHits = false,
                        MoveType = MoveTypeEnum.NO,
                    });
                    ppTemplate.PartProgramElements.Add(
                        new EndLoop());
                    ppTemplate.PartProgramElements.Add(
                       new ExecutionAwait());
                    ppTemplate.PartProgramElements.Add(
                  new Assign()
                  {
                      DestVar = "V12",
                      Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(),\"ss\")",
                  });

                    // Average per fast-probe +X hit.
                    ppTemplate.PartProgramElements.Add(
                     new Assign()
                     {
                         DestVar = $"TIME_PER_FHIT2",
                         Expression = $"(V12-V11)/{Keywords.NumberOfHitsOfSphere}",
                     });

                    // Tip index 2 for the -Y side.
                    ppTemplate.PartProgramElements.Add(
                       new TipData()
                       {
                           TipName = GetTipName(2, isDCCSuccess),
                           PreferShangIJK = preferShankIJK,
                           ShankIJK = GetTipShangIJK(2),
                       });
                    ppTemplate.PartProgramElements.Add(
                      new Move()
                      {
                          Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                          MoveXExpr = $"NA",
                          MoveYExpr = $"-1*({Keywords.SphereDiameter} +20)",
                          MoveZExpr = $"NA",
                      });

                    // -Y approach, mirrored as in L1.
                    ppTemplate.PartProgramElements.Add(
                       new Move()
                       {
                           Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                           MoveXExpr = $"0",
                           MoveYExpr = $"-1*(PROBEDATA(\"DIAM\")/2 + {Keywords.PrehitD} + {Keywords.SphereDiameter}/2)",
                           MoveZExpr = $"0",
                       });
                    ppTemplate.PartProgramElements.Add(
                     new ExecutionAwait());
                    ppTemplate.PartProgramElements.Add(
                        new Assign()
                        {
                            DestVar = "V13",
                            Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(),\"ss\")",
                        });

                    // F4 uses the same hit count.
                    ppTemplate.PartProgramElements.Add(
                        new Loop()
                        {
                            ID = "F4",
                            StartNumber = 1,
                            EndNumberExpr = Keywords.NumberOfHitsOfSphere,
                            ShowIds = true,
                        });

                    // Same -Y geometry as HitPointMinSY.
                    ppTemplate.PartProgramElements.Add(new AutoVectorPoint()
                    {
                        ID = Keywords.FHitPointMinSY,
                        TheoXExpr = "0",
                        TheoYExpr = $"-{Keywords.SphereDiameter}/2",
                        TheoZExpr = "0",
                        TheoIExpr = "0",
                        TheoJExpr = "-1",
                        TheoKExpr = "0",
                        TargetXExpr = "0",
                        TargetYExpr = $"-{Keywords.SphereDiameter}/2",
                        TargetZExpr = "0",
                        TargetIExpr = "0",
                        TargetJExpr = "-1",
                        TargetKExpr = "0",
                        TargetPoint = null,
                        MeasPoint = new VectorPoint()
                        {
                            Point = new Point()
                            {
                                X = 0,
                                Y = -12.5,
                                Z = 0,
                            },
                            Vector = new Vector()
                            {
                                I = 0,
                                J = -1,
                                K = 0,
                            },
                        },
                        DisplayAdvanceParams = false,
                        DisplayProbeParams = true,
                        DisplayHits = false,
                        MoveType = MoveTypeEnum.NO,
                    });
                    ppTemplate.PartProgramElements.Add(
                        new EndLoop());

                    ppTemplate.PartProgramElements.Add(new FastProbeMode()
                    {
                        Mode = FastProbeModeEnum.OFF,
                    });
                    ppTemplate.PartProgramElements.Add(
                        new ExecutionAwait());
                    ppTemplate.PartProgramElements.Add(
                       new Assign()
                       {
                           DestVar = "V14",
                           Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(),\"ss\")",
                       });

                    // Average per fast-probe -Y hit; its span also covers the switch back to
                    // normal mode.
                    ppTemplate.PartProgramElements.Add(
                     new Assign()
                     {
                         DestVar = $"TIME_PER_FHIT3",
                         Expression = $"(V14-V13)/{Keywords.NumberOfHitsOfSphere}",
                     });
                    // Uses ZDIFF from TIME FOR HIT; no fast-probe offset is read here.
                    ppTemplate.PartProgramElements.Add(
                      new Move()
                      {
                          Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                          MoveXExpr = $"NA",
                          MoveYExpr = $"NA",
                          MoveZExpr = $"ZDIFF + {Keywords.SphereDiameter} + 20",
                      });

                    // Same four-way string build as HITSTRING, using FHITSTRING and the
                    // TIME_PER_FHIT values, closed with " ]" on pass 4.
                    ppTemplate.PartProgramElements.Add(
                        new If()
                        {
                            Expression = $"F1 == 1",
                        });

                    ppTemplate.PartProgramElements.Add(
                       new Assign()
                       {
                           DestVar = "FHITSTRING",
                           Expression = $"\"[ {{\" + TOUCHSPEED + \", \" + TIME_PER_FHIT1 + \",\" + TIME_PER_FHIT2 + \",\" + TIME_PER_FHIT3 + \"}}, \""
                       });
                    ppTemplate.PartProgramElements.Add(
                      new IfEnd());
                    ppTemplate.PartProgramElements.Add(
                      new If()
                      {
                          Expression = $"F1 == 2",
                      });
                    ppTemplate.PartProgramElements.Add(
                     new Assign()
                     {
                         DestVar = "FHITSTRING",
                         Expression = $"FHITSTRING + \"{{\" + TOUCHSPEED + \", \" + TIME_PER_FHIT1 + \",\" + TIME_PER_FHIT2 + \",\" + TIME_PER_FHIT3 + \"}}, \""
                     });
                    ppTemplate.PartProgramElements.Add(
                      new IfEnd());
                    ppTemplate.PartProgramElements.Add(
                      new If()
                      {
                          Expression = $"F1 == 3",
                      });
                    ppTemplate.PartProgramElements.Add(
                     new Assign()
                     {
                         DestVar = "FHITSTRING",
                         Expression = $"FHITSTRING + \"{{\" + TOUCHSPEED + \", \" + TIME_PER_FHIT1 + \",\" + TIME_PER_FHIT2 + \",\" + TIME_PER_FHIT3 + \"}}, \""
                     });
                    ppTemplate.PartProgramElements.Add(
                      new IfEnd());
                    ppTemplate.PartProgramElements.Add(
                      new If()
                      {
                          Expression = $"F1 == 4",
                      });
                    ppTemplate.PartProgramElements.Add(
                     new Assign()
                     {
                         DestVar = "FHITSTRING",
                         Expression = $"FHITSTRING + \"{{\" + TOUCHSPEED + \", \" + TIME_PER_FHIT1 + \",\" + TIME_PER_FHIT2 + \",\" + TIME_PER_FHIT3 + \"}} ]\""
                     });
                    ppTemplate.PartProgramElements.Add(
                      new IfEnd());
                    // Closes F1.
                    ppTemplate.PartProgramElements.Add(
                        new EndLoop());
                    // Hidden during execution, with Report set to true.
                    ppTemplate.PartProgramElements.Add(
                        new TraceField()
                        {
                            TraceName = "TIMEPERFHIT",
                            TraceValueExpr = "FHITSTRING",
                            DisplayMessage = LanguageManager.Instance["TimePerFastProbeHit"],
                            DisplayDuringExecution = DisplayTraceEnum.NO,
                            Report = true,
                        });
                    // Closes the fast-probe group; the tip reset and lift after it stay inside the
                    // fastProbeOn branch.
                    ppTemplate.PartProgramElements.Add(new EndGroup());

                    // Default tip again, with shank {0, 0, 1} written out.
                    ppTemplate.PartProgramElements.Add(
                     new TipData()
                     {
                         TipName = GetTipName(0, isDCCSuccess),
                         PreferShangIJK = preferShankIJK,
                         ShankIJK = new double[] { 0, 0, 1 },
                     });

                    ppTemplate.PartProgramElements.Add(
                        new ReadPoint()
                        {
                            ID = "PNT_FASTCALIBRATION_END",
                        });

                    // Lift only when below SphereDiameter + 20.
                    ppTemplate.PartProgramElements.Add(
                     new If()
                     {
                         Expression = $"PNT_FASTCALIBRATION_END.Z < {Keywords.SphereDiameter} + 20",
                     });

                    ppTemplate.PartProgramElements.Add(
                   new Move()
                   {
                       Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                       MoveXExpr = "NA",
                       MoveYExpr = "NA",
                       MoveZExpr = $"{Keywords.SphereDiameter} + 20",
                   });

                    ppTemplate.PartProgramElements.Add(
                        new IfEnd());
                }
                #endregion

                if (ct.IsCancellationRequested)
                {
                    return null;
                }
                #region Appendix: Calibrate tool changing without fastprobe
                if (useToolChanger && !string.IsNullOrEmpty(MainProbeName) && !string.IsNullOrEmpty(ToolChangerProbeName))   // An empty ProbeName passed into a LoadProbe node makes the program crash, so skip it here.
                {
                    // Runs only with useToolChanger set and both probe names non-empty.
                    ppTemplate.PartProgramElements.Add(
                       new Group()
                       {
                           ID = "TIME FOR TOOLCHANGE",
                           ShowDetails = true
                       });
                    // Set to 0 before the timed changes below.
                    ppTemplate.PartProgramElements.Add(
                      new Assign()
                      {
                          DestVar = "TIME_PER_TOOLCHANGE",
                          Expression = $"0",
                      });
                    ppTemplate.PartProgramElements.Add(
                      new ReadPoint()
                      {
                          ID = "PNT2",
                      });

                    // The clearance here is SphereDiameter + 60 (85 for a 25 sphere), higher than
                    // the +20 used before hits.
                    ppTemplate.PartProgramElements.Add(
                     new If()
                     {
                         Expression = $"PNT2.Z < {Keywords.SphereDiameter} + 60",
                     });

                    ppTemplate.PartProgramElements.Add(
                   new Move()
                   {
                       Norm_Relearn_mode = NormalRelearnModeEnum.NORMAL,
                       MoveXExpr = "NA",
                       MoveYExpr = "NA",
                       MoveZExpr = $"{Keywords.SphereDiameter} + 60",
                   });

                    ppTemplate.PartProgramElements.Add(
                        new IfEnd());

                    // Await then V9, so the lift is finished before timing starts.
                    ppTemplate.PartProgramElements.Add(
                         new ExecutionAwait());
                    ppTemplate.PartProgramElements.Add(
                     new Assign()
                     {
                         DestVar = "V9",
                         Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(),\"ss\")",
                     });
                    // Do not test the tip without tool change.
                    if (!string.IsNullOrEmpty(ToolChangerProbeName))
                    {
                        // Probe loads run in this order: tool-changer probe, main probe,
                        // tool-changer probe, main probe, each followed by selecting the default
                        // tip name. With both names required by the outer condition, all four
                        // loads are added.
                        ppTemplate.PartProgramElements.Add(
                        new LoadProbe()
                        {
                            FileName = ToolChangerProbeName,
                        });

                        // The tool-changer probe's tip takes the caller's
                        // defaultToolChangeTipShankIJK components; the main probe's tip uses {0,
                        // 0, 1}.
                        ppTemplate.PartProgramElements.Add(
                        new TipData()
                        {
                            TipName = GetTipName(0, isDCCSuccess),
                            PreferShangIJK = preferShankIJK,
                            ShankIJK = new double[] { defaultToolChangeTipShankIJK.I, defaultToolChangeTipShankIJK.J, defaultToolChangeTipShankIJK.K },
                        });
                    }
                    if (!string.IsNullOrEmpty(MainProbeName))
                    {
                        ppTemplate.PartProgramElements.Add(
                        new LoadProbe()
                        {
                            FileName = MainProbeName,
                        });

                        ppTemplate.PartProgramElements.Add(
                        new TipData()
                        {
                            TipName = GetTipName(0, isDCCSuccess),
                            PreferShangIJK = preferShankIJK,
                            ShankIJK = new double[] { 0, 0, 1 },
                        });
                    }
                    if (!string.IsNullOrEmpty(ToolChangerProbeName))
                    {
                        ppTemplate.PartProgramElements.Add(
                        new LoadProbe()
                        {
                            FileName = ToolChangerProbeName,
                        });
                        ppTemplate.PartProgramElements.Add(
                     new TipData()
                     {
                         TipName = GetTipName(0, isDCCSuccess),
                         PreferShangIJK = preferShankIJK,
                         ShankIJK = new double[] { defaultToolChangeTipShankIJK.I, defaultToolChangeTipShankIJK.J, defaultToolChangeTipShankIJK.K },
                     });
                    }
                    // The last load returns to the main probe.
                    if (!string.IsNullOrEmpty(MainProbeName))
                    {
                        ppTemplate.PartProgramElements.Add(
                        new LoadProbe()
                        {
                            FileName = MainProbeName,
                        });
                        ppTemplate.PartProgramElements.Add(
                     new TipData()
                     {
                         TipName = GetTipName(0, isDCCSuccess),
                         PreferShangIJK = preferShankIJK,
                         ShankIJK = new double[] { 0, 0, 1 },
                     });
                    }

                    // Await before V10, so the last load and tip selection are inside the timed
                    // span.
                    ppTemplate.PartProgramElements.Add(
                         new ExecutionAwait());
                    ppTemplate.PartProgramElements.Add(
                        new Assign()
                        {
                            DestVar = "V10",
                            Expression = $"FORMAT(ELAPSEDEXECUTIONTIME(),\"ss\")",
                        });

                    // Seconds per tool change is elapsed time divided by a fixed 4. Example: V9 =
                    // 0 and V10 = 40 give 10 s. As in the other sections, V10 is assigned after
                    // queued motion is awaited.
                    ppTemplate.PartProgramElements.Add(
                     new Assign()
                     {
                         DestVar = "TIME_PER_TOOLCHANGE",
                         Expression = "(V10-V9)/4",
                     });



                    // Hidden during execution, with Report set to true.
                    ppTemplate.PartProgramElements.Add(
                     new TraceField()
                     {
                         TraceName = "TIMEPERTOOLCHANGE",
                         TraceValueExpr = "TIME_PER_TOOLCHANGE",
                         DisplayMessage = LanguageManager.Instance["TimeChangeOneTool"],
                         DisplayDuringExecution = DisplayTraceEnum.NO,
                         Report = true,
                     });

                    // Closes TIME FOR TOOLCHANGE.
                    ppTemplate.PartProgramElements.Add(new EndGroup());
                }
                #endregion

                if (ct.IsCancellationRequested)
                {
                    return null;
                }
                // The REPORT group is always added last, after the final cancellation check.
                ppTemplate.PartProgramElements.Add(
                    new Group()
                    {
                        ID = "REPORT",
                        ShowDetails = true
                    });
                // The template name depends only on fastProbeOn, so the fast-probe report template
                // is chosen exactly when the fast-probe section was added. The output folder comes
                // from the caller; the numeric file-name and output-type fields are set as
                // literals.
                ppTemplate.PartProgramElements.Add(
                    new ExcelFormReport()
                    {
                        ID = "EXCEL_FORM1",
                        TemplateName = fastProbeOn? "Time Data Calibration with Fastprobe" : "Time Data Calibration",
                        OutputFileType = 1,
                        OutputFolder = resultFileFolder,
                        FileNamePart1 = 1,
                        FileNamePart2 = 0,
                        FileNamePart3 = 0,
                        FileNamePart4 = 0,
                        FileNamePart5 = 0,
                        ForceCommaAsCsvDelimiter = true,
                    });
                ppTemplate.PartProgramElements.Add(new EndGroup());

                // Reached only when no cancellation check returned early; the caller gets the full
                // node list.
                return ppTemplate;
            });
        }

        /// <summary>
        /// Index 1 gives "T1A90B-90" or "TIP4", index 2 gives "T1A90B-180" or "TIP3", and 0 or any
        /// other index, negatives included, gives "T1A0B0" or "TIP1"; the TIPn names come back only
        /// when useFixedProbeHead is true. Example: GetTipName(2, false) returns "T1A90B-180".
        /// </summary>
        public static string GetTipName(int index, bool useFixedProbeHead)
        {
            if (index == 0)
            {
                return !useFixedProbeHead ? "T1A0B0" : "TIP1";
            }
            else if (index == 1)
            {
                return !useFixedProbeHead ? "T1A90B-90" : "TIP4";
            }
            else if (index == 2)
            {
                return !useFixedProbeHead ? "T1A90B-180" : "TIP3";
            }
            else
            {
                return !useFixedProbeHead ? "T1A0B0" : "TIP1";
            }
        }

        /// <summary>
        /// Index 1 gives {1, 0, 0} and index 2 gives {0, -1, 0}, the vectors paired with T1A90B-90
        /// and T1A90B-180 in the rotation section; every other index gives {0, 0, 1}. Each call
        /// returns a new array, so each TipData gets its own array.
        /// </summary>
        public static double[] GetTipShangIJK(int index)
        {
            if (index == 0)
            {
                return new double[] { 0, 0, 1 };
            }
            else if (index == 1)
            {
                return new double[] { 1, 0, 0 };
            }
            else if (index == 2)
            {
                return new double[] { 0, -1, 0 };
            }
            else
            {
                return new double[] { 0, 0, 1 };
            }

        }
    }


}
