Imports System.IO
Imports System.Xml
Imports Xunit

''' <summary>
''' The element groups of the plan's measurement list (SucheSatznummern's group pass), seen in the
''' compact plan XML as the groups that use each feature.
''' </summary>
Public Class RecordNumbersTests
    Implements IDisposable

    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "RecordNumbersTests", Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(root) Then Directory.Delete(root, True)
    End Sub

    ' The measurement list of Plan/TestPart, and the same two characteristics in two groups:
    ' GroupA holds Diameter1 (on Circle1) and Flatness1 (on Plane1), GroupB holds Flatness1.
    Private Const Ungrouped As String = "#measurement:" & vbCrLf & "#(" & vbCrLf &
        "#(" & vbCrLf & "#OMMControlFeature" & vbCrLf & "#identifier: 'Diameter1'" & vbCrLf & "#)" & vbCrLf &
        "#(" & vbCrLf & "#OMMControlFeature" & vbCrLf & "#identifier: 'Flatness1'" & vbCrLf & "#)" & vbCrLf & "#)" & vbCrLf
    Private Const Grouped As String = "#measurement:" & vbCrLf & "#(" & vbCrLf &
        "#(" & vbCrLf & "#OMMSetOfTasks" & vbCrLf & "#identifier: 'GroupA'" & vbCrLf & "#tasks:" & vbCrLf & "#(" & vbCrLf &
        "#(" & vbCrLf & "#OMMControlFeature" & vbCrLf & "#identifier: 'Diameter1'" & vbCrLf & "#)" & vbCrLf &
        "#(" & vbCrLf & "#OMMControlFeature" & vbCrLf & "#identifier: 'Flatness1'" & vbCrLf & "#)" & vbCrLf & "#))" & vbCrLf &
        "#(" & vbCrLf & "#OMMSetOfTasks" & vbCrLf & "#identifier: 'GroupB'" & vbCrLf & "#tasks:" & vbCrLf & "#(" & vbCrLf &
        "#(" & vbCrLf & "#OMMControlFeature" & vbCrLf & "#identifier: 'Flatness1'" & vbCrLf & "#)" & vbCrLf & "#))" & vbCrLf & "#)" & vbCrLf

    <Fact>
    Public Sub EveryGroupKeepsAllItsCharacteristics()
        Dim converter As CalibrationLibrary.Calibrator = PlanFolder.NewConverter(root, Ungrouped, Grouped)
        PlanFolder.RunSteps(converter, "Data_Export")
        converter.Save_XML_Document().Wait()

        Assert.Equal(0, converter.FatalErrors)
        Dim doc As New XmlDocument()
        doc.Load(Path.Combine(converter.Inspection_FilePath, "TestPart_KOMP.xml"))
        Dim groups = Function(feature As String) doc.SelectNodes("/convertZCal/me_data/me[@uid='" & feature & "']/usedGroups/ref_group").Cast(Of XmlNode).Select(Function(n) n.InnerText.Trim()).ToArray()
        Assert.Equal({"GroupA"}, groups("Circle1"))
        Assert.Equal({"GroupA", "GroupB"}, groups("Plane1"))
    End Sub

End Class
