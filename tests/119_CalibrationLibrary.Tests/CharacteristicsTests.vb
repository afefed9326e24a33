Imports System.IO
Imports System.Reflection
Imports System.Threading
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

    ''' <summary>Copies the plan folder, inserting each pair's second text after its first in the inspection file.</summary>
    Private Function NewConverter(ParamArray inserts() As String) As CalibrationLibrary.Calibrator
        Dim here As String = Path.GetDirectoryName(GetType(CharacteristicsTests).Assembly.Location)
        Dim source As String = Path.Combine(here, "Plan", "TestPart")
        Dim plan As String = Path.Combine(root, "TestPart")
        For Each file As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            Dim target As String = Path.Combine(plan, file.Substring(source.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            System.IO.File.Copy(file, target)
        Next
        Dim inspection As String = System.IO.File.ReadAllText(Path.Combine(plan, "inspection"))
        For i As Integer = 0 To inserts.Length - 1 Step 2
            inspection = inspection.Replace(inserts(i), inserts(i) & inserts(i + 1))
        Next
        System.IO.File.WriteAllText(Path.Combine(plan, "inspection"), inspection)

        Dim user As String = Path.Combine(root, "ConvertZCal")
        For Each folder As String In {"Control", "TEMP", "MappingData"}
            Directory.CreateDirectory(Path.Combine(user, folder))
        Next
        For Each file As String In Directory.GetFiles(Path.Combine(here, "MappingData"))
            System.IO.File.Copy(file, Path.Combine(user, "MappingData", Path.GetFileName(file)))
        Next

        Dim converter As New CalibrationLibrary.Calibrator()
        converter.SetLanguageString("eng")
        converter.UserDataPath = user
        converter.Inspection_FilePath = plan
        converter.SinglePointBasis = "basissystem"
        converter.SaveXMLFiletoTestplanDirectory = "true"
        converter.ActualsPathEqualTestplanPath = "true"
        converter.ControlFileWrite = "false"
        converter.CalypsoActuals_Path = ""
        Return converter
    End Function

    ''' <summary>Runs the reading steps and the export, and loads the written plan XML.</summary>
    Private Shared Function Convert(ByVal converter As CalibrationLibrary.Calibrator) As XmlDocument
        Dim ct As CancellationToken = CancellationToken.None
        For Each name As String In {"Lese_INSPSET", "Lese_INSPSET_Parameter", "Lese_INSPECTION"}
            RunStep(converter, name, ct)
        Next
        RunStep(converter, "KopiereGeoActuals")
        For Each name As String In {"Suche_KS", "LeseStartSystemData", "SucheAlleSicherheitsEbenen", "LeseMEs", "LesePMs"}
            RunStep(converter, name, ct)
        Next
        RunStep(converter, "Data_Export", "XML_KOMPAKT", ct)
        converter.Save_XML_Document().Wait()
        Dim doc As New XmlDocument()
        doc.Load(Path.Combine(converter.Inspection_FilePath, "TestPart_KOMP.xml"))
        Return doc
    End Function

    Private Shared Sub RunStep(ByVal converter As CalibrationLibrary.Calibrator, ByVal name As String, ParamArray args() As Object)
        GetType(CalibrationLibrary.Calibrator).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(converter, args)
    End Sub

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

End Class
