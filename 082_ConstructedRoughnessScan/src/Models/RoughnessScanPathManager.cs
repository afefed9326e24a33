/*
 * Resolves the input of a constructed roughness scan, either a scan command from the part program
 * picked by ID or a file of numbers, into a list of VectorPoint. updateSource refreshes the
 * candidate scans and their upper-case names, updateSourceInfo picks selectedScan from them, and
 * getScanPoints reads that scan. doExecution looks the scan up again or reads the file, and
 * calculateMeasuredValues turns points into evaluation heights through RoughnessMath. sourceInfo
 * and dataSourceType are shared by all of these.
 */
using System;
using System.Collections.Generic;
using CytaVik.CustomCommands;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Command;

using RoughnessClassLibrary;
using RoughnessClassLibrary.Models;
using System.IO;
using System.Globalization;

namespace ConstructedRoughnessScan.Models
{
    public class RoughnessScanPathManager
    {
        string sourceInfo;
        DataSourceTypeEnum dataSourceType;
        InputFileTypeEnum inputFileType;

        CytaVik.CustomCommands.ConstructedRoughnessScan OwnerCommand;
        List<IToolkitCommand> scansAhead = new List<IToolkitCommand>();
        List<string> scanNames = new List<string>();
        IDCCScan selectedScan;

        public RoughnessScanPathManager(CytaVik.CustomCommands.ConstructedRoughnessScan ownerCommand)
        {
            OwnerCommand = ownerCommand;
        }

        public RoughnessScanPathManager(string inSourceInfo, DataSourceTypeEnum sourceType, CytaVik.CustomCommands.ConstructedRoughnessScan ownerCommand)
        {
            sourceInfo = inSourceInfo;
            dataSourceType = sourceType;
            OwnerCommand = ownerCommand;
        }

        /// <summary>
        /// Returns the same scanNames list object each time, cleared and refilled, so a list held
        /// from an earlier call changes too. For any source other than ScanWithId it comes back
        /// empty and scansAhead is left as it was.
        /// </summary>
        public List<string> updateSource(string sourceInformation, DataSourceTypeEnum sourceType)
        {
            sourceInfo = sourceInformation.Trim();
            dataSourceType = sourceType;

            scanNames.Clear();

            if (dataSourceType != DataSourceTypeEnum.ScanWithId)
                return scanNames;


            findValidScans();
            if (scansAhead.Count != 0)
            {
                foreach (IToolkitCommand cmd in scansAhead)
                    scanNames.Add(cmd.ID.ToUpper());
            }

            return scanNames;
        }

        /// <summary>
        /// The match compares upper-cased scan IDs with sourceInformation as given, so it finds a
        /// scan only when that text is already upper case, like the names from updateSource; no
        /// match sets selectedScan to null.
        /// </summary>
        public void updateSourceInfo(string sourceInformation)
        {
            sourceInfo = sourceInformation;

            if (scansAhead.Count == 0)
            {
                selectedScan = null;
                return;
            }

            if (dataSourceType == DataSourceTypeEnum.ScanWithId)
            {
                if (scansAhead.Count > 0)
                    selectedScan = scansAhead.Find(iter => iter.ID.ToUpper() == sourceInfo) as IDCCScan;
            }
        }

        /// <summary>
        /// Copies each data point's measured centroid into X, Y, Z and its measured vector into I,
        /// J, K; returns null when no scan is selected.
        /// </summary>
        public List<VectorPoint> getScanPoints()
        {
            if (selectedScan == null)
                return null;

            List<VectorPoint> vectorList = new List<VectorPoint>();
            foreach (IPoint pt in (selectedScan as IFeature).DataPoints)
            {
                VectorPoint vecPoint = new VectorPoint()
                {
                    X = pt.MeasCentroid.X,
                    Y = pt.MeasCentroid.Y,
                    Z = pt.MeasCentroid.Z,
                    I = pt.MeasVector.I,
                    J = pt.MeasVector.J,
                    K = pt.MeasVector.K
                };

                vectorList.Add(vecPoint);
            }

            return vectorList;
        }

        void findValidScans()
        {
            scansAhead.Clear();
            scansAhead = OwnerCommand.findScansBack(OwnerCommand.CommandManager.PartProgramManager.CurrentCommand);
        }

        public List<string> getScanNames()
        {
            return scanNames;
        }

        /// <summary>
        /// Heights of the trace for evaluation: the back-and-forth points at the ends are dropped,
        /// the middle Lt is kept, and the host's math tools give the heights above the best-fit
        /// line, one every pointDistance along it.
        /// </summary>
        public List<double> calculateMeasuredValues(List<VectorPoint> points, double lt, double pointDistance)
        {
            // Fewer than two points give an empty list without calling the math helpers.
            if (points == null || points.Count < 2)
                return new List<double>();

            var validPoints = RoughnessMath.removeBackAndForthPointsOnTheEnds(points, OwnerCommand.isPartProgramInUnitInch());
            var range = RoughnessMath.getStartEndPointIndexInLt(lt, validPoints.Item1);
            // The index range is inclusive, so indices 10 to 19 give 10 points, and the same start
            // and count cut both lists of the tuple so they stay aligned.
            int count = range.Item2 - range.Item1 + 1;

            return RoughnessMath.generateZValuesForEvaluation(OwnerCommand.CommandManager.PartProgramManager.MathToolsManager,
                validPoints.Item1.GetRange(range.Item1, count), validPoints.Item2.GetRange(range.Item1, count), null, lt, pointDistance, true);
        }


        public Tuple<List<VectorPoint>, InputFileTypeEnum> doExecution()
        {
            // A file source is read again on each call; a scan source is looked up again by
            // sourceInfo and stored in selectedScan, giving null when no scan has that ID; any
            // other source yields an empty list.
            if (dataSourceType == DataSourceTypeEnum.DataFile)
                return readFile();
            else if (dataSourceType == DataSourceTypeEnum.ScanWithId)
            {
                selectedScan = OwnerCommand.findScanByIDBack(sourceInfo, OwnerCommand.CommandManager.PartProgramManager.CurrentCommand);
                if (selectedScan == null)
                    return null;
                return Tuple.Create(getScanPoints(), InputFileTypeEnum.NONE);
            }
            else
                return Tuple.Create(new List<VectorPoint>(), InputFileTypeEnum.NONE);
        }

        /// <summary>
        /// Parses ';'-separated fields with the current culture, storing each at its index. When
        /// field 1 parses, Z also becomes that value times 0.001 and reading stops, so "0.5;2"
        /// gives Z 0.002; if field 1 fails, later fields are still stored by position.
        /// </summary>
        VectorPoint splitForProfileInput(string[] values)
        {
            VectorPoint vecPoint = new VectorPoint();
            double convertedDouble;
            for(int i=0; i< values.Length; i++)
            {
                if (double.TryParse(values[i].Trim(), out convertedDouble))
                {
                    vecPoint[i] = convertedDouble;
                    if (i==1)
                    {
                        vecPoint.Z = convertedDouble * 0.001;
                        break;
                    }
                }
            }
            return vecPoint;
        }

        /// <summary>
        /// Parses each ','-separated field with the invariant culture, so '.' is always the decimal
        /// mark, and stores it at its position; fields that do not parse leave that position unset.
        /// </summary>
        VectorPoint splitForVectorPointInput(string[] values)
        {
            VectorPoint vecPoint = new VectorPoint();
            double convertedDouble;
            for (int i = 0; i < values.Length; i++)
            {
                if (double.TryParse(values[i].Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, out convertedDouble))
                {
                    vecPoint[i] = convertedDouble;
                }
            }
            return vecPoint;
        }

        public Tuple<List<VectorPoint>, InputFileTypeEnum> readFile()
        {
            List<VectorPoint> vectorList = new List<VectorPoint>();
            try
            {
                string[] lines = File.ReadAllLines(sourceInfo);
                // Lines before the first data line are skipped, and the first non-data line after
                // it, an empty one included, ends the read; a data line starts with a digit or
                // '-'.
                foreach (string line in lines)
                {
                    if (line.Length > 0 && (char.IsDigit(line[0]) || line.StartsWith("-")))
                    {
                        VectorPoint vecPoint = new VectorPoint();
                        // The separator picks the format per line: ';' means profile values, else
                        // ',' means vector points, else one measured value whose Z is scaled by
                        // 0.001. inputFileType keeps the type of the last data line, and with no
                        // data line keeps its earlier value.
                        string[] items = line.Split(';');
                        double convertedDouble;
                        if (items.Length > 1)
                        {
                            inputFileType = InputFileTypeEnum.ProfileValues;
                            vecPoint = splitForProfileInput(items);
                        }
                        else
                        {
                            string[] points = line.Split(',');
                            if (points.Length > 1)
                            {
                                inputFileType = InputFileTypeEnum.VectorPointValues;
                                vecPoint = splitForVectorPointInput(points);
                            }
                            else 
                            {
                                inputFileType = InputFileTypeEnum.MeasuredValues;
                                if (double.TryParse(line.Trim(), out convertedDouble))
                                {
                                    vecPoint.Z = convertedDouble * 0.001;
                                }
                            }

                        }

                        vectorList.Add(vecPoint);
                    }
                    else if (vectorList.Count > 0)
                        break;
                }
            }
            catch (Exception ex)
            {
                // Errors are shown in a message box and the points gathered so far are still
                // returned.
                System.Windows.MessageBox.Show(ex.Message, Properties.Resources.ConstructedRoughnessScanCommandDescription);
            }

            return Tuple.Create(vectorList, inputFileType);
        }
    }
}
