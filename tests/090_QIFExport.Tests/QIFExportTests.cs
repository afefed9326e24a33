/*
 * Runs the QIF export command against a host part program and reads back the file it writes.
 * Create sets part name, serial number and revision before building the command, and later changes
 * to those settings still reach the file name. Each test instance gets its own temporary folder
 * and command manager, both released by Dispose. The tests cover the exported results, file
 * naming, and how the dialog's view model maps the format number and name segments.
 */
using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.MathTools;
using WAIToolkit.StandIn;
using WAIToolkit.StandIn.Tests;
using Xunit;
using static ExcelFormReport.Models.EnumFileName;

namespace QIFExport.Tests
{
    public class QIFExportTests : IDisposable
    {
        /// <summary>
        /// Every element lookup on the output must be qualified with this namespace.
        /// </summary>
        private static readonly XNamespace Q = "http://qifstandards.org/xsd/qif3";

        // A design document: a circle (id 1) and its diameter (id 2).
        private const string Mbd = @"<?xml version=""1.0"" encoding=""utf-8""?>
<QIFDocument xmlns=""http://qifstandards.org/xsd/qif3"" idMax=""5"">
  <QPId>mbd-1</QPId>
  <Header><Application><Name>CAD</Name><Organization>Maker</Organization></Application></Header>
  <Product><PartSet n=""1""/></Product>
  <Features><FeatureItems n=""1""><CircleFeatureItem id=""1""/></FeatureItems></Features>
  <Characteristics><CharacteristicItems n=""1""><DiameterCharacteristicItem id=""2""><FeatureItemIds n=""1""><Id>1</Id></FeatureItemIds></DiameterCharacteristicItem></CharacteristicItems></Characteristics>
</QIFDocument>";

        /// <summary>
        /// A random name per instance, so each test writes into its own folder.
        /// </summary>
        private readonly string folder = Path.Combine(Path.GetTempPath(), "qifexport-" + Path.GetRandomFileName());
        private readonly HostCommandManager manager = new HostCommandManager();

        /// <summary>
        /// xUnit calls this after each test. The recursive delete also removes the out subfolder
        /// the export creates.
        /// </summary>
        public void Dispose()
        {
            manager.Dispose();
            if (Directory.Exists(folder)) Directory.Delete(folder, true);
        }

        private CytaVik.CustomCommands.QIFExport Create()
        {
            // These settings are read when the file name is built, not when the command is
            // created.
            manager.PartProgram.Settings.Set("PartName", "Bracket");
            manager.PartProgram.Settings.Set("SerialNumber", "42");
            manager.PartProgram.Settings.Set("RevisionNumber", "RevA");
            return CommandWithoutDialog.Create<CytaVik.CustomCommands.QIFExport>(manager, CytaVik.CustomCommands.QIFExport.StaticCreationGUID, "QIFREPORT1");
        }

        [Fact]
        public void DoExecute_WritesThePartProgramsResultsThroughTheQifWriter_ToTheFileNamedByTheSegments()
        {
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, "part.qif"), Mbd);
            // A circle made from the design document's item 1, with one hit, and its diameter (item 2), out of tolerance.
            HostFeature circle = new HostFeature(manager, "CIR1", new Point3(1, 2, 3), new Point3(1.01, 2, 3));
            // The metadata value 1 ties the circle to CircleFeatureItem id 1 in the design
            // document.
            circle.Add("1", new ToolkitMetaData(HostPartProgramManager.QIFIdKey));
            circle.DataPoints.Add(new HostPoint(new Point3(6, 2, 3), new Point3(6.02, 2, 3)) { TheoVector = new Point3(1, 0, 0) });
            manager.Add(circle);
            // Nominal 1000 with tolerance ±0.01. The stored deviation of 0.02 lies outside it, so
            // the status checked below is FAIL.
            HostDimension diameter = new HostDimension(manager, "DIM1", 1000, -0.01, 0.01, circle);
            diameter.Add("2", new ToolkitMetaData(HostPartProgramManager.QIFIdKey));
            diameter.StoredDeviations.Add(0.02);
            manager.Add(diameter);
            CytaVik.CustomCommands.QIFExport command = Create();
            command.OriginalMBDFullFileName = Path.Combine(folder, "part.qif");
            command.QIFOutputLocation = Path.Combine(folder, "out");
            command.QIFFileFormat = 0;
            // Including hit points makes the one hit appear as the single NominalPointSet asserted
            // below.
            command.IncludeFeatureHitPoints = true;

            command.DoExecute(manager.PartProgram.Execution);

            // Default segments: part name, serial number, date, time, empty.
            string file = Directory.GetFiles(command.QIFOutputLocation).Single();
            // Only the date and time vary between runs, so the pattern fixes just their digit
            // layout.
            Assert.Matches(@"^Bracket_42_\d{4}-\d{2}-\d{2}_\d{2}-\d{2}-\d{2}\.qif$", Path.GetFileName(file));
            XElement doc = XElement.Load(file);
            Assert.NotNull(doc.Element(Q + "Product"));
            XElement run = doc.Descendants(Q + "MeasurementResults").Single();
            // The location is the measured centroid (1.01 2 3), not the nominal one.
            Assert.Equal("1.01 2 3", run.Element(Q + "MeasuredFeatures").Element(Q + "CircleFeatureMeasurement").Element(Q + "Location").Value);
            Assert.Equal("FAIL", run.Descendants(Q + "DiameterCharacteristicMeasurement").Single().Element(Q + "Status").Value);
            Assert.Single(doc.Element(Q + "Features").Element(Q + "NominalPointSets").Elements(Q + "NominalPointSet"));
        }

        [Fact]
        public void createOutputFileName_JoinsTheFilledSegments_ElseUntitledWithDateAndTime()
        {
            CytaVik.CustomCommands.QIFExport command = Create();
            // Segments in order are RevA, Bracket and 42; the empty and trace-field segments add
            // nothing here.
            command.FileNamePart1 = (int)RevisionNumber;
            command.FileNamePart2 = (int)Empty;
            command.FileNamePart3 = (int)PartName;
            command.FileNamePart4 = (int)TraceField;
            command.FileNamePart5 = (int)SerialNumber;
            Assert.Equal("RevA_Bracket_42.qif", command.createOutputFileName());

            // A name with a character a file name can't hold, and one with no segment, fall back to Untitled.
            manager.PartProgram.Settings.Set("RevisionNumber", "A/B");
            // A slash in one segment makes the whole name fall back to Untitled with date and
            // time.
            Assert.Matches(@"^Untitled_\d{4}-\d{2}-\d{2}_\d{2}-\d{2}-\d{2}\.qif$", command.createOutputFileName());
            // With every segment empty, the same fallback applies.
            command.FileNamePart1 = command.FileNamePart3 = command.FileNamePart5 = (int)Empty;
            Assert.Matches(@"^Untitled_\d{4}-\d{2}-\d{2}_\d{2}-\d{2}-\d{2}\.qif$", command.createOutputFileName());
        }
    
        [Fact]
        public void Dialog_ReadsAndSavesTheFormatAsFileTypeAndExcludeCad_AndTheSegmentsByPosition()
        {
            CytaVik.CustomCommands.QIFExport command = Create();
            command.QIFFileFormat = 1;
            Views.MainView.MainViewModel viewModel = new Views.MainView.MainViewModel(command);
            // Format 1 reads as QIF with CAD, with excluding CAD ticked.
            Assert.Equal((int)Models.EnuQifFileType.QIFWITHCAD, viewModel.QifFileType);
            Assert.True(viewModel.ExcludeCad);
            // Segment 1 starts as part name.
            Assert.Equal(PartName, viewModel.NamePart1.Type);

            viewModel.QifFileType = (int)Models.EnuQifFileType.QIFEXTERNALCAD;
            // FileNameOptions is indexed by the segment enum value, so this index picks the
            // revision segment.
            viewModel.NamePart1 = viewModel.FileNameOptions[(int)RevisionNumber];
            viewModel.saveToCommand();

            // The external-CAD type saves as format 2, and segment 1 as the revision enum value.
            Assert.Equal(2, command.QIFFileFormat);
            Assert.Equal((int)RevisionNumber, command.FileNamePart1);
        }
    }
}
