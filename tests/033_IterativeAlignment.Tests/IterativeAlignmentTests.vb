Imports System.Diagnostics
Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Runs the wizard on a copy of example/Block.prg (Driver.Main in a child process plays the operator) and
''' reads the part program the host saved.
''' </summary>
Public Class IterativeAlignmentTests

    <Fact>
    Public Sub Finish_inserts_the_iterative_alignment_of_the_points_picked_and_measured()
        ' RunWizard returns only after the child process has exited with code 0, so this text is
        ' the part program exactly as the host wrote it back, with carriage returns removed.
        Dim saved As String = RunWizard("points")

        ' The pattern fixes the order of the commands: the measured point PNT7 first, then
        ' START_ALIGN, ITER_ALIGN and END_ALIGN, with END_ALIGN's END as the last text of the file
        ' apart from trailing white space; [\s\S] is used because . does not match line breaks.
        Assert.Matches("COMMAND MEASURED_POINT\s+ID 0 PNT7[\s\S]*COMMAND START_ALIGN\s[\s\S]*COMMAND ITER_ALIGN\s[\s\S]*COMMAND END_ALIGN\s+END\s*$", saved)
        Assert.Contains(".MatricesCalculated True", Block(saved, "START_ALIGN"))
        Dim iter As String = Block(saved, "ITER_ALIGN")
        ' The trailing vbLf pins the whole list, so a fourth level feature after PNT7 fails the
        ' check instead of passing on a matching prefix.
        Assert.Contains(".LevelFeatures PNT1,PNT2,PNT7" & vbLf, iter)
        Assert.Contains(".RotateFeatures PNT4,PNT5" & vbLf, iter)
        Assert.Contains(".OriginFeatures PNT6" & vbLf, iter)
        Assert.Contains(".IterativeLevelAxis PCD_ZAXIS", iter)
        Assert.Contains(".IterativeRotateAxis PCD_YAXIS", iter)
        Assert.Contains(".IterativeOriginAxis PCD_XAXIS", iter)
        Assert.Contains(".PointTolerance 0", iter)
        Assert.Contains(".UseBodyAxis 1", iter)
        Assert.Contains(".MeasAllFeatAlways 0", iter)
    End Sub

    <Fact>
    Public Sub Finish_with_3D_features_takes_the_level_axis_named_over_the_one_their_vectors_give()
        ' Block yields an empty string when ITER_ALIGN is missing, so each Contains below then
        ' fails instead of the test throwing.
        Dim iter As String = Block(RunWizard("3d"), "ITER_ALIGN")

        Assert.Contains(".LevelFeatures PNT1,PNT2,PLN1" & vbLf, iter)
        Assert.Contains(".RotateFeatures PNT4,PNT5" & vbLf, iter)
        Assert.Contains(".OriginFeatures PNT6" & vbLf, iter)
        Assert.Contains(".IterativeLevelAxis PCD_XAXIS", iter)
        Assert.Contains(".IterativeRotateAxis PCD_YAXIS", iter)
        Assert.Contains(".IterativeOriginAxis PCD_ZAXIS", iter)
        ' With 3D features in the level set the block carries no PointTolerance line at all, while
        ' the points job writes one with value 0.
        Assert.DoesNotContain(".PointTolerance", iter)
    End Sub

    <Theory>
    <InlineData("points")>
    <InlineData("3d")>
    Public Sub Enter_before_enough_inputs_are_picked_stays_on_the_step(ByVal job As String)
        ' The job word and "enter" go to the child as two separate arguments; the lists expected
        ' are those of the plain jobs, so an early Enter must neither advance the step nor drop a
        ' pick.
        Dim iter As String = Block(RunWizard(job & " enter"), "ITER_ALIGN")

        ' \n matches here because RunWizard strips carriage returns; the alternation covers the
        ' points job (PNT7) and the 3d job (PLN1).
        Assert.Matches("\.LevelFeatures PNT1,PNT2,(PNT7|PLN1)\n", iter)
        Assert.Contains(".RotateFeatures PNT4,PNT5" & vbLf, iter)
        Assert.Contains(".OriginFeatures PNT6" & vbLf, iter)
    End Sub

    Private Shared Function Block(ByVal saved As String, ByVal type As String) As String
        ' The lazy *? stops at the first line holding only END after the header, so only this
        ' command's block is returned; type goes into the pattern unescaped, and no match gives
        ' Match.Empty, whose Value is "".
        Return Regex.Match(saved, "COMMAND " & type & "\n[\s\S]*?\nEND\n").Value
    End Function

    Private Shared Function RunWizard(ByVal job As String) As String
        ' A folder named by a new GUID per run keeps repeated or parallel runs from sharing one
        ' copy of the program.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "033-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim prg As String = Path.Combine(dir, "Block.prg")
        ' The child edits this copy, so Block.prg in the output folder stays as built for every
        ' later run.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Block.prg"), prg)
        ' The assembly path is quoted so a path with spaces stays one argument, while job is
        ' appended unquoted and may split into several.
        Dim info As New ProcessStartInfo("mono", """" & GetType(Driver).Assembly.Location & """ " & job) With {
            .UseShellExecute = False, .RedirectStandardError = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        info.EnvironmentVariables("PCDLRN_PARTPROGRAM") = prg
        info.EnvironmentVariables("USER32_WINDOWS") = "CytaVikIncPC-DMISWndClass"
        Using p As Process = Process.Start(info)
            ' Reading standard error starts before the wait, so a full pipe cannot stall the child
            ' while this thread waits for it to exit.
            Dim err = p.StandardError.ReadToEndAsync()
            If Not p.WaitForExit(90000) Then
                p.Kill()
                Assert.Fail("the wizard is still running")
            End If
            ' err.Result completes once the stream closes at process exit, so the failure message
            ' holds everything the child wrote.
            Assert.True(p.ExitCode = 0, "exit " & p.ExitCode & ": " & err.Result)
        End Using
        ' Stripping carriage returns lets the \n patterns and vbLf checks match whatever line
        ' ending the host wrote.
        Dim saved As String = File.ReadAllText(prg).Replace(vbCr, "")
        Directory.Delete(dir, True)
        Return saved
    End Function
End Class
