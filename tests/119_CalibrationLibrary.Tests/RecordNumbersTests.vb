Imports System.IO
Imports System.Reflection
Imports System.Threading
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
        Dim here As String = Path.GetDirectoryName(GetType(RecordNumbersTests).Assembly.Location)
        Dim plan As String = Path.Combine(root, "TestPart")
        Dim user As String = Path.Combine(root, "ConvertZCal")
        For Each file As String In Directory.GetFiles(Path.Combine(here, "Plan", "TestPart"), "*", SearchOption.AllDirectories)
            Dim target As String = Path.Combine(plan, file.Substring(Path.Combine(here, "Plan", "TestPart").Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            System.IO.File.Copy(file, target)
        Next
        Dim inspection As String = Path.Combine(plan, "inspection")
        Dim text As String = System.IO.File.ReadAllText(inspection)
        Assert.Contains(Ungrouped, text)
        System.IO.File.WriteAllText(inspection, text.Replace(Ungrouped, Grouped))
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
        ' The steps of CalypsoTestplanJob.Run, then the save the plan converter calls afterwards.
        For Each [step] As String In {"Lese_INSPSET", "Lese_INSPSET_Parameter", "Lese_INSPECTION", "KopiereGeoActuals", "Suche_KS",
                                      "LeseStartSystemData", "SucheAlleSicherheitsEbenen", "LeseMEs", "LesePMs", "Data_Export"}
            Dim method As MethodInfo = GetType(CalibrationLibrary.Calibrator).GetMethod([step], BindingFlags.Instance Or BindingFlags.NonPublic)
            Select Case method.GetParameters().Length
                Case 0 : method.Invoke(converter, Nothing)
                Case 1 : method.Invoke(converter, New Object() {CancellationToken.None})
                Case Else : method.Invoke(converter, New Object() {"XML_KOMPAKT", CancellationToken.None})
            End Select
        Next
        converter.Save_XML_Document().Wait()

        Assert.Equal(0, converter.FatalErrors)
        Dim doc As New XmlDocument()
        doc.Load(Path.Combine(plan, "TestPart_KOMP.xml"))
        Dim groups = Function(feature As String) doc.SelectNodes("/convertZCal/me_data/me[@uid='" & feature & "']/usedGroups/ref_group").Cast(Of XmlNode).Select(Function(n) n.InnerText.Trim()).ToArray()
        Assert.Equal({"GroupA"}, groups("Circle1"))
        Assert.Equal({"GroupA", "GroupB"}, groups("Plane1"))
    End Sub

End Class
