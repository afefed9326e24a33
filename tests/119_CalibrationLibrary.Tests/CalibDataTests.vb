Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' Reads the stylus systems of a plan's calibData folder, as the plan export does before it
''' writes them.
''' </summary>
Public Class CalibDataTests
    Implements IDisposable

    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "CalibDataTests", Guid.NewGuid().ToString("N"))

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(root) Then Directory.Delete(root, True)
    End Sub

    ' Of two calibration files the one last accessed is read, whatever the creation times: here
    ' the first file listed was created last but accessed first.
    <Fact>
    Public Sub ReadsTheFileAccessedLast()
        Dim folder As String = Path.Combine(root, "TestPart", "calibData")
        Directory.CreateDirectory(folder)
        System.IO.File.WriteAllText(Path.Combine(folder, "A.txt"), "")
        System.IO.File.WriteAllText(Path.Combine(folder, "B.txt"), "")
        Dim files() As String = Directory.GetFiles(folder, "*.txt")
        System.IO.File.WriteAllText(files(0), "Stylus sys.: Master" & vbCrLf & "CAA: No" & vbCrLf)
        System.IO.File.WriteAllText(files(1), "Stylus sys.: Master" & vbCrLf & "CAA: Yes" & vbCrLf)
        System.IO.File.SetCreationTime(files(0), New Date(2030, 1, 1))
        System.IO.File.SetLastAccessTime(files(0), New Date(2001, 1, 1))
        System.IO.File.SetLastAccessTime(files(1), New Date(2005, 1, 1))

        Dim converter As New CalibrationLibrary.Calibrator()
        converter.Inspection_FilePath = Path.Combine(root, "TestPart")
        GetType(CalibrationLibrary.Calibrator).GetMethod("LeseCalibData", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(converter, Nothing)

        Assert.Equal(0, converter.FatalErrors)
        Assert.Equal("true", converter.CalibData("Master").CAA)
    End Sub

End Class
