// Stand-in for the toolkit SDK members 090_QIFExport calls: the part program's name, serial and revision numbers,
// its MBD (design) QIF file, and the host's QIF results export; with its host side in WAIToolkit.StandIn, which
// gathers the part program's measured data and hands it on to 017's QifWriter.
using System;
using System.Linq;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;
using Newtonsoft.Json;
using QIFExportLibrary.Classes;

namespace CytaVik.Toolkit.PartProgram
{
    public partial interface IPartProgramManager
    {
        /// <summary>
        /// Writes the measured results of the part program to i_OutFile as QIF, against the design document
        /// i_MBDFile; i_Format: 0 results added to the design document, 1 the same without its product section,
        /// 2 results only, referring to the design document; i_HitPoints: with the features' point sets. An
        /// existing results file gets the run appended.
        /// </summary>
        void exportQIFResultFile(string i_OutFile, string i_MBDFile, int i_Format, bool i_HitPoints);
    }

    public partial class CurrentSettings
    {
        public string PartName => Get("PartName") as string ?? string.Empty;

        public string SerialNumber => Get("SerialNumber") as string ?? string.Empty;

        public string RevisionNumber => Get("RevisionNumber") as string ?? string.Empty;

        /// <summary>The design (MBD) QIF file of the loaded CAD data, empty when there is none.</summary>
        public string QIFMBDFile => Get("QIFMBDFile") as string ?? string.Empty;
    }
}

namespace WAIToolkit.StandIn
{
    using CytaVik.Toolkit.PartProgram;

    /// <summary>
    /// The host's QIF export: the features and dimensions of the part program that carry the id of their item in the
    /// design document (their value "QIFId", as the host keeps it for commands made from the MBD) are its measured
    /// features and characteristics; a feature's hits are its point set.
    /// </summary>
    public partial class HostPartProgramManager
    {
        /// <summary>The key of the design-document item id that a feature or dimension carries.</summary>
        public const string QIFIdKey = "QIFId";

        public void exportQIFResultFile(string i_OutFile, string i_MBDFile, int i_Format, bool i_HitPoints)
        {
            string measuredData = JsonConvert.SerializeObject(MeasuredData());
            new QifWriter(i_MBDFile, measuredData, (QifOutputModeEnum)i_Format) { PointSetsEnabled = i_HitPoints }.Write(i_OutFile);
        }

        private MeasuredDataSet MeasuredData()
        {
            MeasuredDataSet data = new MeasuredDataSet { ProductName = Settings.PartName, PointSets = new System.Collections.Generic.List<MeasuredPointSet>() };
            foreach (IToolkitCommand command in m_CommandManager.Commands)
            {
                string qifId = Convert.ToString(command.Get(QIFIdKey));
                if (string.IsNullOrEmpty(qifId))
                {
                    continue;
                }
                if (command is HostFeature feature)
                {
                    Point3 meas = feature.MeasCentroid;
                    data.Features.Add(new MeasuredFeature
                    {
                        ID = qifId,
                        Name = feature.ID,
                        MeasuredValue = new MeasuredFeatureValue { X = meas.X, Y = meas.Y, Z = meas.Z }
                    });
                    if (feature.DataPoints.Count > 0)
                    {
                        MeasuredPointSet points = new MeasuredPointSet { FeatureID = qifId };
                        foreach (IPoint hit in feature.DataPoints)
                        {
                            Point3 theoVector = hit.TheoVector ?? new Point3();
                            Point3 measVector = hit.MeasVector ?? theoVector;
                            // The hit's deviation: its distance from the nominal along the nominal vector.
                            double deviation = (hit.MeasCentroid.X - hit.TheoCentroid.X) * theoVector.X
                                + (hit.MeasCentroid.Y - hit.TheoCentroid.Y) * theoVector.Y
                                + (hit.MeasCentroid.Z - hit.TheoCentroid.Z) * theoVector.Z;
                            points.NominalPoints.Add(new[] { hit.TheoCentroid.X, hit.TheoCentroid.Y, hit.TheoCentroid.Z, theoVector.X, theoVector.Y, theoVector.Z });
                            points.MeasuredPoints.Add(new[] { hit.MeasCentroid.X, hit.MeasCentroid.Y, hit.MeasCentroid.Z, measVector.X, measVector.Y, measVector.Z, deviation });
                        }
                        data.PointSets.Add(points);
                    }
                }
                else if (command is HostDimension dimension)
                {
                    // The dimension's value is its deviation largest in size; it passes when every deviation lies
                    // within its tolerances.
                    double value = dimension.StoredDeviations.Count == 0 ? 0.0 : dimension.StoredDeviations.OrderByDescending(Math.Abs).First();
                    bool pass = dimension.StoredDeviations.All(d => d >= dimension.MinusTolerance && d <= dimension.PlusTolerance);
                    data.Characteristics.Add(new MeasuredCharacteristic
                    {
                        ID = qifId,
                        MeasuredValue = new MeasuredCharacteristicValue { Value = value, Status = pass ? "PASS" : "FAIL" }
                    });
                }
            }
            return data;
        }
    }
}
