// DccScan of this library (missing from the files shipped), modelled on RalraNor.PcdmisAutomationHelper.ClassLibrary's,
// in this library's vocabulary (FromPcdmisCommand/ToPcdmisCommand).
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Interfaces;
using System;
using System.Collections.Generic;

namespace PcDmisDispatcher.Scans
{
    /// <summary>
    /// Class representing the Basic Scanning Features
    /// </summary>
    public class DccScan : BaseScan
    {
        private List<BasicScn> basicScans = new List<BasicScn>();
        private bool autoClearPlane;
        private bool singlePoint;
        private bool selectedOnly;
        private bool useBestfit;
        private bool cadCompensation;
        private ScanTechniqueEnum scanTechnique;
        private double surfaceThickness;
        private string featureLocatorBMP = "";
        private string featureLocatorWAV = "";
        private string featureLocatorText = "";
        private List<IPoint> boundaryPoints = new List<IPoint>();
        private double offset;
        private double offsetTol;

        /// <summary>
        /// Gets/Sets the basic scanning PFMs.
        /// </summary>
        public List<BasicScn> BasicScans { get => basicScans; set => basicScans = value; }

        /// <summary>
        /// Gets/Sets the DCC scanning form's Auto Plane Clear checkbox value.
        /// </summary>
        public bool AutoClearPlane { get => autoClearPlane; set => autoClearPlane = value; }

        /// <summary>
        /// Gets/Sets the DCC scanning form's Single Point checkbox value.
        /// </summary>
        public bool SinglePoint { get => singlePoint; set => singlePoint = value; }

        /// <summary>
        /// Gets/Sets the DCC scanning form's Selected Only checkbox value.
        /// </summary>
        public bool SelectedOnly { get => selectedOnly; set => selectedOnly = value; }

        /// <summary>
        /// Gets/Sets the DCC scanning form's Use Bestfit checkbox value.
        /// </summary>
        public bool UseBestfit { get => useBestfit; set => useBestfit = value; }

        /// <summary>
        /// Gets/Sets the DCC scanning form's CAD Compensation checkbox value.
        /// </summary>
        public bool CadCompensation { get => cadCompensation; set => cadCompensation = value; }

        /// <summary>
        /// Gets/Sets the DCC scanning form's Scan Technique value.
        /// </summary>
        public ScanTechniqueEnum ScanTechnique { get => scanTechnique; set => scanTechnique = value; }

        /// <summary>
        /// Gets/Sets the DCC scanning form's Thickness field.
        /// </summary>
        public double SurfaceThickness { get => surfaceThickness;
            // Setting Thickness on the base keeps it equal to SurfaceThickness, so base logic that
            // reads Thickness sees the same value.
            set {
                surfaceThickness = value;
                Thickness = value;
            }
        }

        /// <summary>
        /// Gets/Sets the file name used for the Feature locator picture.
        /// </summary>
        public string FeatureLocatorBMP { get => featureLocatorBMP; set => featureLocatorBMP = value; }

        /// <summary>
        /// Gets/Sets the file name used for the Feature locator audio.
        /// </summary>
        public string FeatureLocatorWAV { get => featureLocatorWAV; set => featureLocatorWAV = value; }

        /// <summary>
        /// Gets/Sets the Feature locator text.
        /// </summary>
        public string FeatureLocatorText { get => featureLocatorText; set => featureLocatorText = value; }

        /// <summary>
        /// Gets/Sets the DCC scanning form's Boundary Points value.
        /// </summary>
        public List<IPoint> BoundaryPoints { get => boundaryPoints; set => boundaryPoints = value; }

        /// <summary>
        /// Gets/Sets the Rotary table scanning form's Offset value
        /// </summary>
        public double Offset { get => offset; set => offset = value; }

        /// <summary>
        /// Gets/Sets the Rotary table scanning form's OffsetTol value
        /// </summary>
        public double OffsetTol { get => offsetTol; set => offsetTol = value; }

        /// <summary>
        /// This instance's supported command types read-only property.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get
            {
                // A new list is built on every read, so callers cannot alter the supported types
                // through this property.
                return new List<PCDLRN.OBTYPE>()
                {
                    PCDLRN.OBTYPE.DCCSCAN_OBJECT
                };
            }
        }


        /// <summary>
        /// Constructor
        /// </summary>
        public DccScan() { }

        /// <summary>
        /// Constructor for a PC-DMIS Command.
        /// </summary>
        /// <param name="cmd"></param>
        public DccScan(PCDLRN.Command cmd) : base() {
            // The FromPcdmisCommand result is not checked, so a command that is not a DCC scan
            // leaves every field at its default.
            FromPcdmisCommand(cmd);
        }
        /// <summary>
        /// Copy constructor
        /// </summary>
        /// <param name="scan"></param>
        public DccScan(DccScan scan) : base(scan)
        {
            // Each basic scan and boundary point is cloned so that offsetting or editing the copy
            // never moves the source scan's points.
            foreach (BasicScn basScan in scan.BasicScans)
                BasicScans.Add((BasicScn)basScan.Clone());

            AutoClearPlane = scan.AutoClearPlane;
            SinglePoint = scan.SinglePoint;
            SelectedOnly = scan.SelectedOnly;
            UseBestfit = scan.UseBestfit;
            CadCompensation = scan.CadCompensation;
            ScanTechnique = scan.ScanTechnique;
            SurfaceThickness = scan.SurfaceThickness;

            FeatureLocatorBMP = scan.FeatureLocatorBMP;
            FeatureLocatorWAV = scan.FeatureLocatorWAV;
            FeatureLocatorText = scan.FeatureLocatorText;

            foreach (IPoint pnt in scan.BoundaryPoints)
                BoundaryPoints.Add((IPoint)((Point)pnt).Clone());

            Offset = scan.Offset;
            OffsetTol = scan.OffsetTol;
        }

        /// <summary>
        /// Update this instance with an offset
        /// </summary>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="z"></param>
        public override void updateWithOffset(double x, double y, double z)
        {
            base.updateWithOffset(x, y, z);

            // Boundary points are shifted here, while the base call handles the fields it owns;
            // basic scans are not shifted by this method.
            foreach (IPoint pnt in BoundaryPoints)
            {
                pnt.X += x;
                pnt.Y += y;
                pnt.Z += z;
            }
        }

        /// <summary>
        /// Private helper function for traversing the program commands: find the next Basic Scan PFM in the DCC Scan PFM bookmark.
        /// </summary>
        /// <param name="cmd">The PCD Learn command iterator object.</param>
        /// <returns>True if there was a Basic Scan command.  False if there was none or there was an End Measured Feature Command.</returns>
        private bool moveToNextBasicScan(ref PCDLRN.Command cmd)
        {
            if (cmd != null)
            {
                // The walk stops at END_MEASURED_FEATURE, so a basic scan that belongs to a later
                // feature is never picked up.
                while (cmd.Next())
                {
                    if (cmd.Type == PCDLRN.OBTYPE.BASIC_SCAN_OBJECT)
                        return true;

                    if (cmd.Type == PCDLRN.OBTYPE.END_MEASURED_FEATURE)
                        return false;
                }
            }
            return false;
        }

        /// <summary>
        /// Private helper function for traversing the program commands: move back to the Dcc Scan command PFM.
        /// </summary>
        /// <param name="cmd">The PCD Learn command iterator object.</param>
        /// <returns>True if we backd up to the DCC Scan Command.</returns>
        private bool moveBackToDccScan(ref PCDLRN.Command cmd)
        {
            if (cmd != null)
            {
                // If the iterator already sits on the DCC scan it is not moved, which keeps this
                // call harmless after an early return.
                if (cmd.Type == PCDLRN.OBTYPE.DCCSCAN_OBJECT)
                    return true;

                while (cmd.Prev())
                {
                    if (cmd.Type == PCDLRN.OBTYPE.DCCSCAN_OBJECT)
                        return true;

                    // Reaching an END_MEASURED_FEATURE while walking backwards means the walk has
                    // left this scan's block, so it stops with false.
                    if (cmd.Type == PCDLRN.OBTYPE.END_MEASURED_FEATURE)
                        return false;
                }
            }
            return false;
        }

        /// <summary>
        /// Copy the DccScan object.
        /// </summary>
        /// <returns>A copy of this DccScan object.</returns>
        public override object Clone()
        {
            return new DccScan(this);
        }


        /// <summary>
        /// DCC Scan object comparison method for sorting.
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public override int CompareTo(object obj)
        {
            // Any difference returns -1 and equality returns 0, so this is an equality test rather
            // than an ordering and is not symmetric for sorting.
            if (obj is DccScan)
            {
                if (base.CompareTo(obj) != 0)
                    return -1;

                DccScan other = obj as DccScan;
                if (other.AutoClearPlane != AutoClearPlane)
                    return -1;
                if (other.SinglePoint != SinglePoint)
                    return -1;
                if (other.SelectedOnly != SelectedOnly)
                    return -1;
                if (other.UseBestfit != UseBestfit)
                    return -1;
                if (other.CadCompensation != CadCompensation)
                    return -1;
                if (other.ScanTechnique != ScanTechnique)
                    return -1;
                if (Math.Abs(other.SurfaceThickness - SurfaceThickness) > epsilon)
                    return -1;
                // Counts are checked before the loop so that indexing other.BoundaryPoints[i]
                // stays in range.
                if (other.BoundaryPoints.Count != BoundaryPoints.Count)
                    return -1;
                if (Math.Abs(other.Offset - Offset) > epsilon)
                    return -1;
                if (Math.Abs(other.OffsetTol - OffsetTol) > epsilon)
                    return -1;
                // Points are compared in order, so the same points in a different order count as
                // unequal.
                for (int i=0; i < BoundaryPoints.Count; i++)
                {
                    if (((Point)BoundaryPoints[i]).CompareTo(other.BoundaryPoints[i]) != 0)
                        return -1;
                }
                if (BasicScans.Count != other.BasicScans.Count)
                    return -1;
                for (int i = 0; i < BasicScans.Count; i++)
                {
                    if (BasicScans[i].CompareTo(other.BasicScans[i]) != 0)
                        return -1;
                }
                return 0;
            }

            return -1;
        }

        /// <summary>
        /// Determine if a given PC-DMIS Command is a DccScan PFM, if so make a copy of it.
        /// </summary>
        /// <param name="cmd">The file's Command iterator object.</param>
        /// <returns></returns>
        public override bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DCCSCAN_OBJECT)
                return false;

            if (!base.FromPcdmisCommand(cmd))
                return false;

            double ret = 0.0;
            double x = 0.0;
            double y = 0.0;

            // Toggle index 2 means checked; any other value, including an unreadable one, reads as
            // false.
            AutoClearPlane = cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.AUTO_CLEAR_PLANE, 0) == 2;
            SinglePoint = cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SINGLE_POINT, 0) == 2;
            SelectedOnly = cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.FINDNOMS_ONLYSELECTED, 0) == 2;
            UseBestfit = cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.FINDNOMS_BESTFIT, 0) == 2;
            CadCompensation = cmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.CAD_COMP, 0) == 2;
            // If the text does not parse, TryParse writes the enum default into scanTechnique and
            // does not keep the earlier value.
            System.Enum.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_TECHNIQUE, 1), true, out scanTechnique);

            // On a parse failure the earlier SurfaceThickness is kept, because TryParse only
            // writes into the local variable ret.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_THICKNESS, 1), out ret))
                SurfaceThickness = ret;

            BoundaryPoints.Clear();
            // Boundary fields are 1-based, so item i is read at index i + 1; count 0 leaves the
            // list empty.
            int count = cmd.GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.BOUNDARY_POINT_X);
            for (int i = 0; i < count; i++)
            {
                // The variables x and y hold the Y and Z values here. A point is skipped if any of
                // its three coordinates fails to parse.
                if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.BOUNDARY_POINT_X, i + 1), out ret) &&
                    double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.BOUNDARY_POINT_Y, i + 1), out x) &&
                    double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.BOUNDARY_POINT_Z, i + 1), out y))
                {
                    BoundaryPoints.Add(new Point(ret, x, y));
                }
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 0), out ret))
                Offset = ret;

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.OFFSET_TOLERANCE, 0), out ret))
                OffsetTol = ret;

            BasicScans.Clear();
            // The iterator is moved forward through the child basic scans and then brought back,
            // so the caller's cmd ends on the DCC scan again.
            while (moveToNextBasicScan(ref cmd))
                BasicScans.Add(new BasicScn(cmd));
            moveBackToDccScan(ref cmd);

            return true;
        }

        /// <summary>
        /// Write this instance into the given PC-DMIS Command.
        /// </summary>
        /// <param name="cmd">The PC-DMIS command to update.</param>
        /// <returns>True if successful.</returns>
        public override bool ToPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.DCCSCAN_OBJECT)
                return false;

            if (!base.ToPcdmisCommand(ref cmd))
                return false;

            // The toggle is written as 2 for true and 1 for false, which mirrors the == 2 test
            // used when reading.
            cmd.SetToggleString(AutoClearPlane ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.AUTO_CLEAR_PLANE, 0);
            cmd.SetToggleString(SinglePoint ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.SINGLE_POINT, 0);
            cmd.SetToggleString(SelectedOnly ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.FINDNOMS_ONLYSELECTED, 0);
            cmd.SetToggleString(UseBestfit ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.FINDNOMS_BESTFIT, 0);
            cmd.SetToggleString(CadCompensation ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.CAD_COMP, 0);
            // The name is written in upper case; reading parses without regard to case, so the
            // value round-trips.
            cmd.PutText(ScanTechnique.ToString().ToUpper(), PCDLRN.ENUM_FIELD_TYPES.SCAN_TECHNIQUE, 1);

            cmd.PutText(SurfaceThickness.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_THICKNESS, 1);

            // Only as many boundary points as the list holds are written, and existing extra
            // points on the command are left untouched.
            for (int i = 0; i < BoundaryPoints.Count; i++)
            {
                cmd.PutText(BoundaryPoints[i].X.ToString(), PCDLRN.ENUM_FIELD_TYPES.BOUNDARY_POINT_X, i + 1);
                cmd.PutText(BoundaryPoints[i].Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.BOUNDARY_POINT_Y, i + 1);
                cmd.PutText(BoundaryPoints[i].Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.BOUNDARY_POINT_Z, i + 1);
            }

            cmd.PutText(Offset.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 0);
            cmd.PutText(OffsetTol.ToString(), PCDLRN.ENUM_FIELD_TYPES.OFFSET_TOLERANCE, 0);

            foreach (BasicScn basScn in BasicScans)
            {
                // Basic scans are matched to the child commands by position; if there are fewer
                // child commands than objects, false is returned after moving the iterator back.
                if (moveToNextBasicScan(ref cmd))
                {
                    basScn.ToPcdmisCommand(ref cmd);
                }
                else
                {
                    moveBackToDccScan(ref cmd);
                    return false;
                }
            }

            moveBackToDccScan(ref cmd);
            return true;
        }

        /// <summary>
        /// Insert a copy of this instance at the end of the file.
        /// </summary>
        /// <param name="partProgram">The active part program.</param>
        /// <returns>the command inserted.</returns>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram) {
            // insert the DCC scan PFM
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.DCCSCAN_OBJECT, true);
            // Empty child basic-scan commands and the end marker are added first, so
            // ToPcdmisCommand finds one child command for each BasicScans entry.
            foreach (BasicScn basScn in BasicScans) {
                partProgram.Commands.Add(PCDLRN.OBTYPE.BASIC_SCAN_OBJECT, true);
            }
            partProgram.Commands.Add(PCDLRN.OBTYPE.END_MEASURED_FEATURE, true);
            // The result of ToPcdmisCommand is ignored, so the created command is returned even if
            // filling it failed.
            ToPcdmisCommand(ref cmd);
            return cmd;
        }
    }
}
