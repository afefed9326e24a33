Imports System.IO
Imports System.Xml
Imports Xunit

''' <summary>
''' Converts the plan folder Plan/TestPart with a few lines added to its inspection file, in the
''' steps of CalypsoTestplanJob.Run, and reads the characteristics of the compact plan XML.
''' </summary>
Public Class CharacteristicsTests
    Implements IDisposable

    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "CharacteristicsTests", Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(root) Then Directory.Delete(root, True)
    End Sub

    ''' <summary>The plan folder with each pair's second text inserted after its first in the inspection file.</summary>
    Private Function NewConverter(ParamArray inserts() As String) As CalibrationLibrary.Calibrator
        Dim edits(inserts.Length - 1) As String
        For i As Integer = 0 To inserts.Length - 1 Step 2
            edits(i) = inserts(i)
            edits(i + 1) = inserts(i) & inserts(i + 1)
        Next
        Return PlanFolder.NewConverter(root, edits)
    End Function

    ''' <summary>Runs the reading steps and the export, and loads the written plan XML.</summary>
    Private Shared Function Convert(ByVal converter As CalibrationLibrary.Calibrator) As XmlDocument
        PlanFolder.RunSteps(converter, "Data_Export")
        converter.Save_XML_Document().Wait()
        Dim doc As New XmlDocument()
        doc.Load(Path.Combine(converter.Inspection_FilePath, "TestPart_KOMP.xml"))
        Return doc
    End Function

    ' A reference system name wrapped onto the next line, as long plan lines are, ends no
    ' reading: the characteristic and the ones after it are still exported.
    <Fact>
    Public Sub WrappedReferenceSystemNameKeepsTheCharacteristics()
        Dim converter As CalibrationLibrary.Calibrator = NewConverter(
            "#identifier: 'Diameter1'" & vbCrLf, "#referenceSystem: 'Reference" & vbCrLf & "#System1'" & vbCrLf)
        Dim doc As XmlDocument = Convert(converter)

        Assert.Equal(0, converter.FatalErrors)
        Assert.Equal({"Diameter1", "Flatness1"}, doc.SelectNodes("/convertZCal/pmi_data/pmi/@uid").Cast(Of XmlNode).Select(Function(n) n.Value).ToArray())
        Assert.Equal("10.00000000000000", doc.SelectSingleNode("/convertZCal/pmi_data/pmi[@uid='Diameter1']/value").InnerText.Trim())
    End Sub

    ' A text element of the constructed geometry keeps its display text whole, also after a
    ' comment of two lines.
    <Fact>
    Public Sub TextElementKeepsItsDisplayText()
        Dim converter As CalibrationLibrary.Calibrator = NewConverter(
            "#constructedGeo:" & vbCrLf & "#(" & vbCrLf,
            "#('Text1' ' ->'" & vbCrLf & "#(" & vbCrLf & "#OMTextElement" & vbCrLf & "#identifier: 'Text1'" & vbCrLf &
            "#comment: 'first line" & vbCrLf & "#second line'" & vbCrLf & "#string: 'Hello'" & vbCrLf & "#))" & vbCrLf,
            "#measurement:" & vbCrLf & "#(" & vbCrLf,
            "#(" & vbCrLf & "#OMMControlFeature" & vbCrLf & "#identifier: 'Text1'" & vbCrLf & "#)" & vbCrLf)
        Dim doc As XmlDocument = Convert(converter)

        Assert.Equal(0, converter.FatalErrors)
        Assert.Equal({"Hello"}, doc.SelectNodes("/convertZCal/pmi_data/pmi[@uid='Text1']/text").Cast(Of XmlNode).Select(Function(n) n.InnerText).ToArray())
    End Sub

    ' A reference-A block fills the first reference element only, and a reference-E block the
    ' last only.
    <Fact>
    Public Sub ReferenceBlocksFillTheirOwnElements()
        Dim converter As CalibrationLibrary.Calibrator = NewConverter(
            "#nominal: 10.0d" & vbCrLf, "#referenceA:" & vbCrLf & "#(" & vbCrLf & "#OMCFElementFE" & vbCrLf & "#identifier: 'Plane1'" & vbCrLf & "#)" & vbCrLf,
            "#nominal: 0.0d" & vbCrLf, "#referenceE:" & vbCrLf & "#(" & vbCrLf & "#OMCFElementFE" & vbCrLf & "#identifier: 'Circle1'" & vbCrLf & "#)" & vbCrLf)
        PlanFolder.RunSteps(converter, "LesePMs")

        Assert.Equal(0, converter.FatalErrors)
        Assert.Equal({"Plane1", ""}, {converter.CheckFeatures("Diameter1").RefB, converter.CheckFeatures("Diameter1").RefF})
        Assert.Equal({"", "Circle1"}, {converter.CheckFeatures("Flatness1").RefB, converter.CheckFeatures("Flatness1").RefF})
    End Sub

End Class
