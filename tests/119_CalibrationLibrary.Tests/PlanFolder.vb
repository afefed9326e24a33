Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Xunit

' The reading steps share the Calibrator's Shared plan lists, so tests of a plan run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A copy of Plan/TestPart under root with texts of its inspection file replaced (pairs of
''' original and replacement), and a
''' converter set up as the plan converter sets it, for the tests of single reading steps.
''' </summary>
Friend Module PlanFolder

    Friend Function NewConverter(ByVal root As String, ParamArray edits() As String) As CalibrationLibrary.Calibrator
        Dim here As String = Path.GetDirectoryName(GetType(PlanFolder).Assembly.Location)
        Dim plan As String = Path.Combine(root, "TestPart")
        Dim user As String = Path.Combine(root, "ConvertZCal")
        For Each file As String In Directory.GetFiles(Path.Combine(here, "Plan", "TestPart"), "*", SearchOption.AllDirectories)
            Dim target As String = Path.Combine(plan, file.Substring(Path.Combine(here, "Plan", "TestPart").Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            System.IO.File.Copy(file, target)
        Next
        Dim inspection As String = Path.Combine(plan, "inspection")
        Dim text As String = System.IO.File.ReadAllText(inspection)
        For e As Integer = 0 To edits.Length - 1 Step 2
            If Not text.Contains(edits(e)) Then Throw New ArgumentException("not in the plan: " & edits(e))
            text = text.Replace(edits(e), edits(e + 1))
        Next
        System.IO.File.WriteAllText(inspection, text)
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

    ''' <summary>Runs the steps of CalypsoTestplanJob.Run, in its order, up to and including lastStep.</summary>
    Friend Sub RunSteps(ByVal converter As CalibrationLibrary.Calibrator, ByVal lastStep As String)
        For Each [step] As String In {"Lese_INSPSET", "Lese_INSPSET_Parameter", "Lese_INSPECTION", "KopiereGeoActuals", "Suche_KS",
                                      "LeseStartSystemData", "SucheAlleSicherheitsEbenen", "LeseMEs", "LesePMs", "Data_Export"}
            Dim method As MethodInfo = GetType(CalibrationLibrary.Calibrator).GetMethod([step], BindingFlags.Instance Or BindingFlags.NonPublic)
            Select Case method.GetParameters().Length
                Case 0 : method.Invoke(converter, Nothing)
                Case 1 : method.Invoke(converter, New Object() {CancellationToken.None})
                Case Else : method.Invoke(converter, New Object() {"XML_KOMPAKT", CancellationToken.None})
            End Select
            If [step] = lastStep Then Exit For
        Next
    End Sub

End Module
