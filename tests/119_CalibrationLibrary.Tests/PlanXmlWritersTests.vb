Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports Xunit
Imports CalibrationLibrary

''' <summary>
''' The writers of the compact plan XML, the element data they read and the plan value conversions,
''' each called on one element as the export calls it. No plan is read, so the Shared plan lists stay
''' untouched.
''' </summary>
Public Class PlanXmlWritersTests
    Implements IDisposable

    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "PlanXmlWritersTests", Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(root) Then Directory.Delete(root, True)
    End Sub

    ''' <summary>A converter whose user data and plan folder is an empty temporary folder.</summary>
    Private Function NewWriter() As Calibrator
        Directory.CreateDirectory(Path.Combine(root, "TEMP"))
        Dim writer As New Calibrator()
        writer.SetLanguageString("eng")
        writer.UserDataPath = root
        writer.Inspection_FilePath = root
        Return writer
    End Function

    Private Shared Function Run(ByVal writer As Calibrator, ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(Calibrator).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(writer, args)
    End Function

    ''' <summary>The written lines, parsed as the plan converter parses the whole document.</summary>
    Private Shared Function Written(ByVal writer As Calibrator) As XmlElement
        Dim doc As New XmlDocument()
        doc.LoadXml("<pmi_data>" & writer.XML_String.ToString() & "</pmi_data>")
        Return doc.DocumentElement
    End Function

    <Fact>
    Public Sub TextsAndNamesWithXmlCharactersReadBackUnchanged()
        Dim writer As Calibrator = NewWriter()
        Dim note As New Calibrator.PM_Data With {.MMID = "Note1", .Text = New List(Of String) From {"R&D <check>"}}
        Run(writer, "Write_PMI_TextElement", note, "TextElement")
        Dim datum As New Calibrator.FeatureElement_DEF With {.Name = "A&B"}
        Run(writer, "XML_Write_PrimarySecondaryTertiaryData", "Primary", datum)
        Run(writer, "Write_Pattern_Data", New Calibrator.ME_Data With {.MMID = "Bore1", .SchleifenName = "Bolts & nuts"})

        Dim xml As XmlElement = Written(writer)
        Assert.Equal("R&D <check>", xml.SelectSingleNode("pmi[@uid='Note1']/text").InnerText)
        Assert.Equal("A&B", xml.SelectSingleNode("primary_datum/feature").InnerText)
        Assert.Equal("Bolts & nuts", xml.SelectSingleNode("pattern/@name").Value)
        Assert.Equal(0, writer.FatalErrors)
    End Sub

    ' A projected angle whose reference element field is empty takes its axis from the vector of
    ' the characteristic's own element.
    <Fact>
    Public Sub ProjectedAngleWithoutReferenceElementIsWritten()
        Dim writer As Calibrator = NewWriter()
        writer.MeasureElements.Add("Circle1", New Calibrator.ME_Data With {.Typ = "circle", .VectorZ2 = "0 0 1"})
        writer.SatzNr_PM.Add("Angle1", New Calibrator.SatzNr_DEF With {.RefMMNR = "Circle1"})
        Dim angle As New Calibrator.PM_Data With {.MMID = "Angle1", .SollWert = "0.5", .TolO = "0.01", .TolU = "-0.01"}
        Run(writer, "Write_PMI_ProjectedAngle", angle, "proj. angle 1")

        Assert.Equal(0, writer.FatalErrors)
        Dim pmi As XmlNode = Written(writer).SelectSingleNode("pmi[@uid='Angle1']")
        Assert.Equal("z", pmi("spaceaxis").InnerText)
        Assert.Equal("x", pmi("secondaryaxis").InnerText)
        Assert.Equal("Circle1", pmi("me").InnerText)
    End Sub

    ' An angular position whose values come from formulas (stored in radians).
    <Fact>
    Public Sub PositionPmiWritesItsMappedDimensionTypeAndAnActualInDegrees()
        Dim writer As Calibrator = NewWriter()
        writer.Map_FdtKind_DimensionType.Add("position", New Calibrator.PMIData_FdtKind_DimensionType_Def With {.FdtKind = "position", .DimensionType = "a"})
        File.WriteAllLines(Path.Combine(root, "TEMP", "Formel.dat"), {
            String.Join(Chr(20), "Pos1", "nominal", "N", "0.5"),
            String.Join(Chr(20), "Pos1", "actual", "A", "0.5")})
        Dim position As New Calibrator.PM_Data With {.MMID = "Pos1", .TolArt = "Position", .TolArt_OM = "position", .RefA = "Circle1",
            .DeltaType = "a", .SollWert = "formel", .TolO = "0.01", .TolU = "-0.01",
            .PrimaryFeatureInfo = New Calibrator.FeatureElement_DEF With {.Name = "Plane1"}}
        Run(writer, "Write_PMI_Position", position, "")

        Assert.Equal(0, writer.FatalErrors)
        Dim pmi As XmlNode = Written(writer).SelectSingleNode("pmi[@uid='Pos1']")
        Assert.Equal({"a"}, pmi.SelectNodes("dimensiontype").Cast(Of XmlNode).Select(Function(n) n.InnerText).ToArray())
        Assert.Equal("28.6478897565", pmi("value").InnerText)
        Assert.Equal("28.6478897565", pmi("actual").InnerText)
    End Sub

    ' Each segment's path type is its own, also for the types whose points are written further on.
    <Fact>
    Public Sub EachSegmentWritesItsOwnPathType()
        Dim writer As Calibrator = NewWriter()
        Dim segments As New List(Of Calibrator.Segments_DEF) From {
            New Calibrator.Segments_DEF With {.Type = "pointSet"}, New Calibrator.Segments_DEF With {.Type = "annulusArea"},
            New Calibrator.Segments_DEF With {.Type = "surfaceLine"}}
        Run(writer, "WriteMultipleStrategy", New Calibrator.ME_Data With {.MMID = "Plane1", .Segments = segments})

        Assert.Equal(0, writer.FatalErrors)
        Assert.Equal({"point_set", "circle_on_plane", "surface_line"},
                     Written(writer).SelectNodes("defined_paths/defined_path/type").Cast(Of XmlNode).Select(Function(n) n.InnerText).ToArray())
    End Sub

    ' A "d" in a plan value is its exponent; plan values are rounded to the plan's decimal places.
    <Fact>
    Public Sub PlanValuesKeepTheirExponentAndRounding()
        Assert.Equal("150.000", Run(NewWriter(), "CalypsoExpozahl", "1.5d2", 3))
        Assert.Equal("3", Funktionen.Wandlewert2("3.14159", 0))
    End Sub

    ' An element without a single-point file gets no points, not those of the element read before.
    <Fact>
    Public Sub ElementWithoutPointFileHasNoPoints()
        Dim writer As Calibrator = NewWriter()
        Dim points As String = Path.Combine(root, "TEMP", "Einzelp.EPD")
        File.WriteAllLines(points, {String.Join(Chr(20), "P1", "1", "1", "2", "3", "0", "0", "1")})
        Run(writer, "LeseEinzelpunkte", "P1")
        Assert.Equal("2", writer.EinzelP.Single().y)
        File.Delete(points)
        Run(writer, "LeseEinzelpunkte", "P2")

        Assert.Equal(0, writer.FatalErrors)
        Assert.Empty(writer.EinzelP)
    End Sub

    ' The cylinder angle of a point keeps its quadrant, also with a negative X.
    <Fact>
    Public Sub CylinderAngleKeepsTheQuadrant()
        Dim writer As Calibrator = NewWriter()
        Run(writer, "BerechneZylinderKoordinaten", "-3", "-4", "2")
        Assert.Equal("5", writer.ZylKoord.R)
        Assert.Equal(-126.8699, Double.Parse(writer.ZylKoord.W, Globalization.CultureInfo.InvariantCulture), 4)
        Run(writer, "BerechneZylinderKoordinaten", "-3", "4", "2")
        Assert.Equal(126.8699, Double.Parse(writer.ZylKoord.W, Globalization.CultureInfo.InvariantCulture), 4)
    End Sub

End Class
