/*
 * Feeds QifWriter a small QIF 3 design document, written to a temporary folder, together with a
 * JSON set of measurements, then loads the written file and checks its XML. Three output modes are
 * covered: design plus results, design without its product section, and results only that refer
 * back to the design. Two tests write twice to one file to show that each Write adds another
 * measurement run to what is already there.
 */
using System.IO;
using System.Linq;
using System.Xml.Linq;
using QIFExportLibrary.Classes;
using Xunit;

namespace QIFExportLibrary.Tests
{
    public class QifWriterTests : System.IDisposable
    {
        /// <summary>
        /// One folder per test instance; Folder creates it and Dispose removes it with its
        /// contents.
        /// </summary>
        private readonly string folder = Path.Combine(Path.GetTempPath(), "qif-" + Path.GetRandomFileName());

        public void Dispose() => Directory.Delete(folder, true);

        /// <summary>
        /// Every element of the design and of the output lives in this default namespace, so each
        /// lookup must be prefixed with it.
        /// </summary>
        private static readonly XNamespace Q = "http://qifstandards.org/xsd/qif3";

        // A design document: a circle (id 1), its diameter (id 2), a product section the writer leaves alone.
        private const string Mbd = @"<?xml version=""1.0"" encoding=""utf-8""?>
<QIFDocument xmlns=""http://qifstandards.org/xsd/qif3"" idMax=""5"">
  <QPId>mbd-1</QPId>
  <Header><Application><Name>CAD</Name><Organization>Maker</Organization></Application></Header>
  <Product><PartSet n=""1""/></Product>
  <Features><FeatureItems n=""1""><CircleFeatureItem id=""1""/></FeatureItems></Features>
  <Characteristics><CharacteristicItems n=""1""><DiameterCharacteristicItem id=""2""><FeatureItemIds n=""1""><Id>1</Id></FeatureItemIds></DiameterCharacteristicItem></CharacteristicItems></Characteristics>
</QIFDocument>";

        /// <summary>
        /// Feature ID 1 and characteristic ID 2 match the design's item ids. A nominal point row
        /// has six numbers and a measured row has seven.
        /// </summary>
        private const string Measured = @"{ ""Organization"": ""Us"", ""ProductName"": ""Export"",
  ""Features"": [ { ""ID"": ""1"", ""Name"": ""CIR1"", ""MeasuredValue"": { ""X"": 1, ""Y"": 2, ""Z"": 3, ""K"": 1, ""D"": 10.02 } } ],
  ""Characteristics"": [ { ""ID"": ""2"", ""MeasuredValue"": { ""Value"": 10.02, ""Status"": ""PASS"" } } ],
  ""PointSets"": [ { ""FeatureID"": ""1"", ""NominalPoints"": [ [5, 0, 0, 1, 0, 0] ], ""MeasuredPoints"": [ [5.01, 0, 0, 1, 0, 0, 0.5] ] } ] }";

        /// <summary>
        /// Writes a fresh part.qif on every call; a test that needs a different design overwrites
        /// it afterwards.
        /// </summary>
        private string Folder()
        {
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, "part.qif"), Mbd);
            return folder;
        }

        [Fact]
        public void Write_SelfContained_AddsTheResultsToTheDesignDocument_AndAppendsEachRun()
        {
            string folder = Folder();
            string result = Path.Combine(folder, "out", "result.qif");
            QifWriter writer = new QifWriter(Path.Combine(folder, "part.qif"), Measured, QifOutputModeEnum.MBD_Results);

            writer.Write(result);
            // The second Write reads back the first one's output and adds a second run to it.
            writer.Write(result);

            XElement doc = XElement.Load(result);
            Assert.NotNull(doc.Element(Q + "Product"));
            // The output records the design's QPId as an earlier version.
            Assert.Equal("mbd-1", doc.Element(Q + "VersionHistory").Element(Q + "EarlierVersion").Element(Q + "QPIdReference").Value);
            XElement[] runs = doc.Element(Q + "Results").Element(Q + "MeasurementResultsSet").Elements(Q + "MeasurementResults").ToArray();
            Assert.Equal(2, runs.Length);
            // The feature measurement links to the design's circle through FeatureItemId 1 and
            // takes its diameter from the D value.
            XElement circle = runs[1].Element(Q + "MeasuredFeatures").Element(Q + "CircleFeatureMeasurement");
            Assert.Equal("10.02", circle.Element(Q + "Diameter").Value);
            Assert.Equal("1", circle.Element(Q + "FeatureItemId").Value);
            XElement diameter = runs[1].Element(Q + "MeasuredCharacteristics").Descendants(Q + "DiameterCharacteristicMeasurement").Single();
            Assert.Equal("PASS", diameter.Element(Q + "Status").Value);
            // The characteristic measurement refers to the feature measurement by that
            // measurement's own id attribute.
            Assert.Equal(circle.Attribute("id").Value, diameter.Element(Q + "FeatureMeasurementIds").Element(Q + "Id").Value);
            // Although two runs were written, the nominal point set appears only once.
            Assert.Single(doc.Element(Q + "Features").Element(Q + "NominalPointSets").Elements(Q + "NominalPointSet"));
        }

        [Fact]
        public void Write_WithoutProduct_AndResultsOnly_ReferToTheDesignDocument()
        {
            string folder = Folder();
            new QifWriter(Path.Combine(folder, "part.qif"), Measured, QifOutputModeEnum.MBD_NoProduct_Result).Write(Path.Combine(folder, "noproduct.qif"));
            new QifWriter(Path.Combine(folder, "part.qif"), Measured, QifOutputModeEnum.Results_Only) { PointSetsEnabled = false }.Write(Path.Combine(folder, "results.qif"));

            XElement noProduct = XElement.Load(Path.Combine(folder, "noproduct.qif"));
            Assert.Null(noProduct.Element(Q + "Product"));
            Assert.NotNull(noProduct.Element(Q + "Features").Element(Q + "FeatureItems"));

            XElement results = XElement.Load(Path.Combine(folder, "results.qif"));
            Assert.Null(results.Element(Q + "Product"));
            // In results-only output the design is named through an external QIF reference. The
            // feature item id then becomes an xId attribute rather than the element's text.
            Assert.Equal("mbd-1", results.Element(Q + "ExternalQIFReferences").Element(Q + "ExternalQIFDocument").Element(Q + "QPId").Value);
            XElement circle = results.Descendants(Q + "CircleFeatureMeasurement").Single();
            Assert.Equal("1", circle.Element(Q + "FeatureItemId").Attribute("xId").Value);
            // With point sets turned off, the test accepts either no MeasuredPointSets element or
            // one holding no MeasuredPointSet.
            Assert.Null(results.Descendants(Q + "MeasuredPointSets").SingleOrDefault()?.Element(Q + "MeasuredPointSet"));
        }

        [Fact]
        public void Write_ResultsOnly_AppendsARunWithPointSetsOfTwoOfItsFeatures()
        {
            string folder = Folder();
            // The design gains circles 3 and 4, and the measurements add CIR2 and CIR3 but a point
            // set only for feature 3. Features 1 and 3 therefore have point sets and feature 4 has
            // none.
            File.WriteAllText(Path.Combine(folder, "part.qif"), Mbd.Replace(@"<FeatureItems n=""1""><CircleFeatureItem id=""1""/>", @"<FeatureItems n=""3""><CircleFeatureItem id=""1""/><CircleFeatureItem id=""3""/><CircleFeatureItem id=""4""/>"));
            string measured = Measured.Replace(@"""Features"": [", @"""Features"": [ { ""ID"": ""3"", ""Name"": ""CIR2"", ""MeasuredValue"": { ""X"": 4, ""Y"": 2, ""Z"": 3, ""K"": 1, ""D"": 8 } }, { ""ID"": ""4"", ""Name"": ""CIR3"", ""MeasuredValue"": { ""X"": 9, ""Y"": 2, ""Z"": 3, ""K"": 1, ""D"": 6 } },")
                .Replace(@"""PointSets"": [", @"""PointSets"": [ { ""FeatureID"": ""3"", ""NominalPoints"": [ [4, 0, 0, 1, 0, 0] ], ""MeasuredPoints"": [ [4.01, 0, 0, 1, 0, 0, 0.5] ] },");
            string result = Path.Combine(folder, "results.qif");
            QifWriter writer = new QifWriter(Path.Combine(folder, "part.qif"), measured, QifOutputModeEnum.Results_Only);

            writer.Write(result);
            writer.Write(result);

            XElement[] runs = XElement.Load(result).Descendants(Q + "MeasurementResults").ToArray();
            Assert.Equal(2, runs.Length);
            // That gives the second run two measured point sets.
            Assert.Equal(2, runs[1].Descendants(Q + "MeasuredPointSet").Count());
        }

        [Fact]
        public void Write_SelfContained_AndResultsOnly_ARunWithAFailedCharacteristicIsAFailedInspection()
        {
            string folder = Folder();
            // A single failed characteristic marks the whole run's InspectionStatus as FAIL, in
            // both modes.
            string failed = Measured.Replace(@"""Status"": ""PASS""", @"""Status"": ""FAIL""");

            new QifWriter(Path.Combine(folder, "part.qif"), failed, QifOutputModeEnum.MBD_Results).Write(Path.Combine(folder, "result.qif"));
            new QifWriter(Path.Combine(folder, "part.qif"), failed, QifOutputModeEnum.Results_Only).Write(Path.Combine(folder, "results.qif"));

            foreach (string result in new[] { "result.qif", "results.qif" })
            {
                XElement run = XElement.Load(Path.Combine(folder, result)).Descendants(Q + "MeasurementResults").Single();
                Assert.Equal("FAIL", run.Descendants(Q + "DiameterCharacteristicMeasurement").Single().Element(Q + "Status").Value);
                Assert.Equal("FAIL", run.Element(Q + "InspectionStatus").Value);
            }
        }
    }
}
