' Loads probe points for one measurement number from text files in a temp folder, loads that
' number's multi-strategy records from a delimited data file, and opens or closes the temp output
' writers the class shares. Both readers replace their shared collections (EinzelP_Pattern,
' MultiStrategy) before filling them, so callers see only the last number searched. OutputFiles
' with "open" recreates Mehrfachstrategie.dat empty, and that is the file LeseMehrfachStrategie
' reads, so the strategies found depend on what was written and closed before the call. Errors are
' counted and logged rather than thrown.
Imports System.Text
Imports System.IO

Partial Public Class Calibrator
#Region "Declarations"


    ' Files                    ***********************************************

    '                          ***********************************************    Status

#End Region


    ''' <summary>
    ''' Builds EinzelP_Pattern, keyed by pattern name, from the files in
    ''' TEMP\Antastpunkte\&lt;PPName&gt; whose names start with SuchMMNR followed by one of four
    ''' bracket syntaxes. The four passes parse files the same way and differ only in the file mask
    ''' and in how the name between the delimiters is cut out. Any exception from any file ends the
    ''' whole scan and counts a warning, leaving the dictionary with only the patterns added so far.
    ''' </summary>
    Private Sub LeseEinzelpunkteAusGeoactualsMitTeilung(ByVal SuchMMNR As String)
        Dim Temp(3) As String
        Dim list_X As New List(Of String)
        Dim list_Y As New List(Of String)
        Dim list_z As New List(Of String)
        Dim list_kx As New List(Of String)
        Dim list_ky As New List(Of String)
        Dim list_kz As New List(Of String)
        Dim list_tr As New List(Of String)
        ' Replaced before the Try, so callers get an empty dictionary when the folder is missing
        ' or the first file fails.
        EinzelP_Pattern = New Dictionary(Of String, List(Of Einzelp_DEF))
        Dim EP As New Einzelp_DEF
        Dim EponP As New List(Of Einzelp_DEF)
        Dim patternname As String = ""
        Try


            ' If the plan has no folder, there are simply no probe points, and no warning is
            ' raised.
            If My.Computer.FileSystem.DirectoryExists(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName) Then
                ' Geoacutals der zu messenden Hauptnummer            nach (alter Syntax (Index) )
                Dim Files() As String = Directory.GetFiles(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName & "\", SuchMMNR & "(*")
                For Each strImage As String In Files

                    ' The lists are recreated for each file so that points from one file never
                    ' carry over into the next pattern.
                    list_X = New List(Of String)
                    list_Y = New List(Of String)
                    list_z = New List(Of String)
                    list_kx = New List(Of String)
                    list_ky = New List(Of String)
                    list_kz = New List(Of String)
                    list_tr = New List(Of String)

                    Dim patternname_ As String = System.IO.Path.GetFileName(strImage)
                    Dim InP_B_1% = 0, InP_B_2% = 0
                    InP_B_1 = InStr(patternname_, "(")
                    ' For "M12(Loch1).txt", InP_B_1 = 4 and the search for ")" starts at 5 and
                    ' finds 10. The Mid below then takes 10 - 4 - 1 = 5 characters from position
                    ' 5, which gives "Loch1". A name with no closing parenthesis gives InP_B_2 = 0
                    ' and fails the test below.
                    InP_B_2 = InStr(InP_B_1 + 1, patternname_, ")")

                    ' The mask "(*" also matches the double-parenthesis files of the second pass.
                    ' Requiring that the character after the first "(" is not another "(" leaves
                    ' those files to the second loop.
                    If InP_B_2 > InP_B_1 AndAlso Mid(patternname_, InP_B_1 + 1, 1) <> "(" Then
                        EponP = New List(Of Einzelp_DEF)
                        patternname = Mid(patternname_, InP_B_1 + 1, InP_B_2 - InP_B_1 - 1)


                        ' Each file is read as UTF-8, line by line. Only three kinds of line are
                        ' used, and every other line is ignored.
                        Dim sr As New StreamReader(strImage, Encoding.UTF8)
                        Do While Not sr.EndOfStream
                            Dim ZEILE = sr.ReadLine
                            ' A line starting with x or X holds the coordinates in fixed-width
                            ' fields at columns 3-22, 23-42 and 43-62, each trimmed. A short line
                            ' yields empty strings for the missing fields rather than an error,
                            ' and no value is parsed as a number here.
                            If LCase(Left(ZEILE, 1)) = "x" Then
                                list_X.Add(Trim(Mid(ZEILE, 3, 20)))
                                list_Y.Add(Trim(Mid(ZEILE, 23, 20)))
                                list_z.Add(Trim(Mid(ZEILE, 43, 20)))
                            End If
                            ' A "kraft" line (any case) carries the three vector components at
                            ' columns 7, 27 and 47, each 20 characters wide.
                            If LCase(Left(ZEILE, 5)) = "kraft" Then
                                list_kx.Add(Trim(Mid(ZEILE, 7, 20)))
                                list_ky.Add(Trim(Mid(ZEILE, 27, 20)))
                                list_kz.Add(Trim(Mid(ZEILE, 47, 20)))
                            End If
                            ' Only the field starting at column 20 is kept from this line; it
                            ' becomes the point's TRadius.
                            If LCase(Left(ZEILE, 13)) = "status/taster" Then
                                list_tr.Add(Trim(Mid(ZEILE, 20, 20)))
                            End If
                        Loop
                        sr.Close()
                        EponP = New List(Of Einzelp_DEF)
                        ' Points are assembled by position: the n-th x line is paired with the
                        ' n-th kraft line and the n-th status/taster line. If either of those
                        ' lists is shorter than list_X, Item throws and the Catch ends the whole
                        ' scan. Extra kraft or status lines beyond the x count are ignored.
                        For ip = 0 To list_X.Count - 1
                            Dim nr As Integer = ip + 1
                            ' Point numbers are 1-based and follow file order, so the third x line
                            ' becomes point "3".
                            EP.Nr = Trim(nr.ToString)
                            EP.x = list_X.Item(ip)
                            EP.y = list_Y.Item(ip)
                            EP.Z = list_z.Item(ip)
                            EP.Vx = list_kx.Item(ip)
                            EP.Vy = list_ky.Item(ip)
                            EP.Vz = list_kz.Item(ip)
                            EP.TRadius = list_tr.Item(ip)
                            EponP.Add(EP)
                        Next

                        ' Dictionary.Add throws on a key that is already present. A pattern name
                        ' that appears in two files, for example as "(A)" and as "[A]", therefore
                        ' stops the scan at the second file.
                        EinzelP_Pattern.Add(patternname, EponP)
                    End If

                Next

                ' Geoacutals der zu messenden Hauptnummer                   nach (neue Syntax ((Patternname))
                Dim Files2() As String = Directory.GetFiles(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName & "\", SuchMMNR & "((*")
                For Each strImage As String In Files2

                    list_X = New List(Of String)
                    list_Y = New List(Of String)
                    list_z = New List(Of String)
                    list_kx = New List(Of String)
                    list_ky = New List(Of String)
                    list_kz = New List(Of String)
                    list_tr = New List(Of String)

                    Dim patternname_ As String = System.IO.Path.GetFileName(strImage)
                    Dim InP_B_1% = 0, InP_B_2% = 0
                    ' For "M12((Loch1)).txt", "((" is at 4 and the search for "))" starts at 5 and
                    ' finds 11. Mid then takes 11 - 4 - 2 = 5 characters from position 6, which
                    ' gives "Loch1".
                    InP_B_1 = InStr(patternname_, "((")
                    InP_B_2 = InStr(InP_B_1 + 1, patternname_, "))")


                    ' A missing "))" gives 0, so the file is skipped and its points are not
                    ' loaded.
                    If InP_B_2 > InP_B_1 Then
                        EponP = New List(Of Einzelp_DEF)
                        patternname = Mid(patternname_, InP_B_1 + 2, InP_B_2 - InP_B_1 - 2)


                        Dim sr As New StreamReader(strImage, Encoding.UTF8)
                        Do While Not sr.EndOfStream
                            Dim ZEILE = sr.ReadLine
                            If LCase(Left(ZEILE, 1)) = "x" Then
                                list_X.Add(Trim(Mid(ZEILE, 3, 20)))
                                list_Y.Add(Trim(Mid(ZEILE, 23, 20)))
                                list_z.Add(Trim(Mid(ZEILE, 43, 20)))
                            End If
                            If LCase(Left(ZEILE, 5)) = "kraft" Then
                                list_kx.Add(Trim(Mid(ZEILE, 7, 20)))
                                list_ky.Add(Trim(Mid(ZEILE, 27, 20)))
                                list_kz.Add(Trim(Mid(ZEILE, 47, 20)))
                            End If
                            If LCase(Left(ZEILE, 13)) = "status/taster" Then
                                list_tr.Add(Trim(Mid(ZEILE, 20, 20)))
                            End If
                        Loop
                        sr.Close()
                        EponP = New List(Of Einzelp_DEF)
                        For ip = 0 To list_X.Count - 1
                            Dim nr As Integer = ip + 1
                            EP.Nr = Trim(nr.ToString)
                            EP.x = list_X.Item(ip)
                            EP.y = list_Y.Item(ip)
                            EP.Z = list_z.Item(ip)
                            EP.Vx = list_kx.Item(ip)
                            EP.Vy = list_ky.Item(ip)
                            EP.Vz = list_kz.Item(ip)
                            EP.TRadius = list_tr.Item(ip)
                            EponP.Add(EP)
                        Next


                        EinzelP_Pattern.Add(patternname, EponP)
                    End If

                Next

                ' Geoacutals der zu messenden Hauptnummer                    nach neue Syntax [Patternname]
                Dim Files3() As String = Directory.GetFiles(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName & "\", SuchMMNR & "[*")
                For Each strImage As String In Files3

                    list_X = New List(Of String)
                    list_Y = New List(Of String)
                    list_z = New List(Of String)
                    list_kx = New List(Of String)
                    list_ky = New List(Of String)
                    list_kz = New List(Of String)
                    list_tr = New List(Of String)

                    Dim patternname_ As String = System.IO.Path.GetFileName(strImage)
                    Dim InP_B_1% = 0, InP_B_2% = 0
                    ' The square-bracket form cuts the name like the single-parenthesis form: for
                    ' "M12[Loch1].txt", "[" is at 4 and "]" is at 10, which gives "Loch1".
                    InP_B_1 = InStr(patternname_, "[")
                    InP_B_2 = InStr(InP_B_1 + 1, patternname_, "]")


                    If InP_B_2 > InP_B_1 Then
                        EponP = New List(Of Einzelp_DEF)
                        patternname = Mid(patternname_, InP_B_1 + 1, InP_B_2 - InP_B_1 - 1)

                        Dim sr As New StreamReader(strImage, Encoding.UTF8)
                        Do While Not sr.EndOfStream
                            Dim ZEILE = sr.ReadLine
                            If LCase(Left(ZEILE, 1)) = "x" Then
                                list_X.Add(Trim(Mid(ZEILE, 3, 20)))
                                list_Y.Add(Trim(Mid(ZEILE, 23, 20)))
                                list_z.Add(Trim(Mid(ZEILE, 43, 20)))
                            End If
                            If LCase(Left(ZEILE, 5)) = "kraft" Then
                                list_kx.Add(Trim(Mid(ZEILE, 7, 20)))
                                list_ky.Add(Trim(Mid(ZEILE, 27, 20)))
                                list_kz.Add(Trim(Mid(ZEILE, 47, 20)))
                            End If
                            If LCase(Left(ZEILE, 13)) = "status/taster" Then
                                list_tr.Add(Trim(Mid(ZEILE, 20, 20)))
                            End If
                        Loop
                        sr.Close()
                        EponP = New List(Of Einzelp_DEF)
                        For ip = 0 To list_X.Count - 1
                            Dim nr As Integer = ip + 1
                            EP.Nr = Trim(nr.ToString)
                            EP.x = list_X.Item(ip)
                            EP.y = list_Y.Item(ip)
                            EP.Z = list_z.Item(ip)
                            EP.Vx = list_kx.Item(ip)
                            EP.Vy = list_ky.Item(ip)
                            EP.Vz = list_kz.Item(ip)
                            EP.TRadius = list_tr.Item(ip)
                            EponP.Add(EP)
                        Next


                        EinzelP_Pattern.Add(patternname, EponP)
                    End If
                Next

                ' Geoacuals der zu messenden Hauptnummer                   nach neuester Syntax "{"
                Dim Files4() As String = Directory.GetFiles(UserDataPath & "\TEMP\Antastpunkte\" & MeasurementPlan.PPName & "\", SuchMMNR & "{*")
                For Each strImage As String In Files4

                    list_X = New List(Of String)
                    list_Y = New List(Of String)
                    list_z = New List(Of String)
                    list_kx = New List(Of String)
                    list_ky = New List(Of String)
                    list_kz = New List(Of String)
                    list_tr = New List(Of String)

                    Dim patternname_ As String = System.IO.Path.GetFileName(strImage)
                    Dim InP_B_1% = 0, InP_B_2% = 0
                    ' The brace form cuts the name the same way, from one character past "{" up to
                    ' the character before "}".
                    InP_B_1 = InStr(patternname_, "{")
                    InP_B_2 = InStr(InP_B_1 + 1, patternname_, "}")


                    If InP_B_2 > InP_B_1 Then
                        EponP = New List(Of Einzelp_DEF)
                        patternname = Mid(patternname_, InP_B_1 + 1, InP_B_2 - InP_B_1 - 1)

                        Dim sr As New StreamReader(strImage, Encoding.UTF8)
                        Do While Not sr.EndOfStream
                            Dim ZEILE = sr.ReadLine
                            If LCase(Left(ZEILE, 1)) = "x" Then
                                list_X.Add(Trim(Mid(ZEILE, 3, 20)))
                                list_Y.Add(Trim(Mid(ZEILE, 23, 20)))
                                list_z.Add(Trim(Mid(ZEILE, 43, 20)))
                            End If
                            If LCase(Left(ZEILE, 5)) = "kraft" Then
                                list_kx.Add(Trim(Mid(ZEILE, 7, 20)))
                                list_ky.Add(Trim(Mid(ZEILE, 27, 20)))
                                list_kz.Add(Trim(Mid(ZEILE, 47, 20)))
                            End If
                            If LCase(Left(ZEILE, 13)) = "status/taster" Then
                                list_tr.Add(Trim(Mid(ZEILE, 20, 20)))
                            End If
                        Loop
                        sr.Close()
                        EponP = New List(Of Einzelp_DEF)
                        For ip = 0 To list_X.Count - 1
                            ' This is the same 1-based numbering as the other passes, written
                            ' without the helper variable.
                            EP.Nr = Trim((ip + 1).ToString)
                            EP.x = list_X.Item(ip)
                            EP.y = list_Y.Item(ip)
                            EP.Z = list_z.Item(ip)
                            EP.Vx = list_kx.Item(ip)
                            EP.Vy = list_ky.Item(ip)
                            EP.Vz = list_kz.Item(ip)
                            EP.TRadius = list_tr.Item(ip)
                            EponP.Add(EP)
                        Next


                        ' All four syntaxes fill one dictionary, so a name used in two syntaxes
                        ' collides here as well.
                        EinzelP_Pattern.Add(patternname, EponP)
                    End If
                Next
            End If
        Catch ex As Exception
            ' Failures here count as warnings, while the strategy reader and OutputFiles count
            ' theirs as fatal errors. The message text comes from LangString(131).
            Warnings += 1
            Logfile("", LangString(131) & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Fills MultiStrategy, in file order, with every record in TEMP\Mehrfachstrategie.dat whose
    ''' first field matches SuchMMNR. The list is empty when the file is missing or no record
    ''' matches. On an error, the list keeps the records read before the failure.
    ''' </summary>
    Private Sub LeseMehrfachStrategie(ByVal SuchMMNR As String)

        Try
            MultiStrategy = New List(Of MehrfachStrategie_def)
            Dim m_s As New MehrfachStrategie_def
            If My.Computer.FileSystem.FileExists(UserDataPath & "\TEMP\Mehrfachstrategie.dat") Then
                Dim sr As New StreamReader(UserDataPath & "\TEMP\Mehrfachstrategie.dat", Encoding.UTF8)
                Do While Not sr.EndOfStream
                    ' Fields are separated by the character with code 20, not by a tab or a comma.
                    Dim s1() As String = sr.ReadLine.Split(Chr(20))
                    ' Records with fewer than 23 fields are skipped without a message, and fields
                    ' after index 22 are ignored. The assignments below rely on this fixed field
                    ' order.
                    If s1.Count >= 23 Then
                        ' The match ignores case but not surrounding spaces: s1(0) is compared
                        ' untrimmed, while ID stores the trimmed value. Each duplicate matching
                        ' line adds its own record.
                        If LCase(s1(0)) = LCase(SuchMMNR) Then
                            m_s = New MehrfachStrategie_def
                            ' All values are stored as trimmed text; none are parsed here.
                            m_s.ID = Trim(s1(0))
                            m_s.Nr = Trim(s1(1))
                            m_s.Strategie = Trim(s1(2))
                            m_s.AntastStrategie = Trim(s1(3))
                            m_s.AnzahlPunkte = Trim(s1(4))
                            m_s.Geschwindigkeit = Trim(s1(5))
                            m_s.Schrittweite = Trim(s1(6))
                            m_s.Messhoehe = Trim(s1(7))
                            m_s.Startwinkel = Trim(s1(8))
                            m_s.Winkelbereich = Trim(s1(9))
                            m_s.TastSystemName = Trim(s1(10))
                            m_s.TasterNummer = Trim(s1(11))
                            m_s.TasterName = Trim(s1(12))
                            m_s.Typ = Trim(s1(13))
                            m_s.VonPunktNr = Trim(s1(14))
                            m_s.BisPunktNr = Trim(s1(15))
                            m_s.KreisringX = Trim(s1(16))
                            m_s.KreisringY = Trim(s1(17))
                            m_s.KreisringZ = Trim(s1(18))
                            m_s.KreisringD = Trim(s1(19))
                            m_s.AnzahlPfade = Trim(s1(20))
                            m_s.StartHoehe = Trim(s1(21))
                            m_s.ZielHoehe = Trim(s1(22))
                            MultiStrategy.Add(m_s)
                        End If
                    End If
                Loop
                sr.Close()
            End If

        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbNewLine & "LeseMehrfachStrategie:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
        End Try

    End Sub

    ''' <summary>
    ''' "open" creates or truncates each file under TEMP and wraps it in a writer field. "close"
    ''' closes those writers plus OutputFile and ReserveWriterB, which are not opened here. Aktion
    ''' is matched ignoring case, and any other value does nothing. Writers must be open before
    ''' other code writes to them, and closed afterwards so that buffered text reaches disk.
    ''' </summary>
    Private Sub OutputFiles(ByVal Aktion As String)
        Try
            Select Case LCase(Aktion)
                Case "open"
                    ' FileMode.Create empties an existing file, so each "open" discards the
                    ' previous output, including the Mehrfachstrategie.dat that
                    ' LeseMehrfachStrategie reads.
                    EinzelpStream = New FileStream(UserDataPath & "\TEMP\Einzelp.EPD", FileMode.Create)
                    ' Only Einzelp.EPD is written as UTF-16 (Encoding.Unicode); the other files
                    ' are UTF-8. Anything reading these files must use the matching encoding.
                    EinzelpWriter = New StreamWriter(EinzelpStream, System.Text.Encoding.Unicode)

                    FormulaStream = New FileStream(UserDataPath & "\TEMP\Formel.dat", FileMode.Create)
                    FormulaWriter = New StreamWriter(FormulaStream, System.Text.Encoding.UTF8)

                    PostPreStream = New FileStream(UserDataPath & "\TEMP\PostPre.dat", FileMode.Create)
                    PostPreWriter = New StreamWriter(PostPreStream, System.Text.Encoding.UTF8)

                    LoopStream = New FileStream(UserDataPath & "\TEMP\Schleife.dat", FileMode.Create)
                    LoopWriter = New StreamWriter(LoopStream, System.Text.Encoding.UTF8)

                    DivisionStream = New FileStream(UserDataPath & "\TEMP\Teilung.dat", FileMode.Create)
                    DivisionWriter = New StreamWriter(DivisionStream, System.Text.Encoding.UTF8)

                    RecallStream = New FileStream(UserDataPath & "\TEMP\Rueckruf.dat", FileMode.Create)
                    ' Stream and writer names differ here: RecallStream feeds ExportWriter and,
                    ' further down, StrategyStream feeds BladeWriter. Text meant for Rueckruf.dat
                    ' or Strategie.dat goes through those writers.
                    ExportWriter = New StreamWriter(RecallStream, System.Text.Encoding.UTF8)

                    MultiStrategyStream = New FileStream(UserDataPath & "\TEMP\Mehrfachstrategie.dat", FileMode.Create)
                    MultiStrategyWriter = New StreamWriter(MultiStrategyStream, System.Text.Encoding.UTF8)

                    MeanValueStream = New FileStream(UserDataPath & "\TEMP\Mittelwert.dat", FileMode.Create)
                    MeanValueWriter = New StreamWriter(MeanValueStream, System.Text.Encoding.UTF8)

                    CommentStream = New FileStream(UserDataPath & "\TEMP\ME_PM_Kommentare.dat", FileMode.Create)
                    CommentWriter = New StreamWriter(CommentStream, System.Text.Encoding.UTF8)

                    MatrixPointsStream = New FileStream(UserDataPath & "\TEMP\Matrix_Points.dat", FileMode.Create)
                    MatrixPointsWriter = New StreamWriter(MatrixPointsStream, System.Text.Encoding.UTF8)

                    StrategyStream = New FileStream(UserDataPath & "\TEMP\Strategie.dat", FileMode.Create)
                    BladeWriter = New StreamWriter(StrategyStream, System.Text.Encoding.UTF8)

                    FilterStream = New FileStream(UserDataPath & "\TEMP\Filter.dat", FileMode.Create)
                    FilterWriter = New StreamWriter(FilterStream, System.Text.Encoding.UTF8)

                    OutlierStream = New FileStream(UserDataPath & "\TEMP\Ausreisser.dat", FileMode.Create)
                    OutlierWriter = New StreamWriter(OutlierStream, System.Text.Encoding.UTF8)

                    UserAttributeStream = New FileStream(UserDataPath & "\TEMP\Userattribute.dat", FileMode.Create)
                    UserAttributeWriter = New StreamWriter(UserAttributeStream, System.Text.Encoding.UTF8)

                    ElementVectorStream = New FileStream(UserDataPath & "\TEMP\Elementvektoren.dat", FileMode.Create)
                    ElementVectorWriter = New StreamWriter(ElementVectorStream, System.Text.Encoding.UTF8)

                    EvaluationStream = New FileStream(UserDataPath & "\TEMP\Auswertung.dat", FileMode.Create)
                    EvaluationWriter = New StreamWriter(EvaluationStream, System.Text.Encoding.UTF8)

                    ZwPosStream = New FileStream(UserDataPath & "\TEMP\ZWPos.dat", FileMode.Create)
                    ZwPosWriter = New StreamWriter(ZwPosStream, System.Text.Encoding.UTF8)
                ' Closing a StreamWriter flushes it and closes the FileStream beneath it, so the
                ' stream fields need no separate close. The null checks let "close" run even when
                ' "open" never ran or failed part way.
                Case "close"
                    ' An exception from any Close skips the closes after it. The fields are not
                    ' set to Nothing, so a later "open" simply replaces them.
                    If EinzelpWriter IsNot Nothing Then EinzelpWriter.Close()
                    If FormulaWriter IsNot Nothing Then FormulaWriter.Close()
                    If PostPreWriter IsNot Nothing Then PostPreWriter.Close()
                    If LoopWriter IsNot Nothing Then LoopWriter.Close()
                    If DivisionWriter IsNot Nothing Then DivisionWriter.Close()
                    If ExportWriter IsNot Nothing Then ExportWriter.Close()
                    If MultiStrategyWriter IsNot Nothing Then MultiStrategyWriter.Close()
                    If MeanValueWriter IsNot Nothing Then MeanValueWriter.Close()
                    If CommentWriter IsNot Nothing Then CommentWriter.Close()
                    If MatrixPointsWriter IsNot Nothing Then MatrixPointsWriter.Close()
                    If BladeWriter IsNot Nothing Then BladeWriter.Close()
                    If OutputFile IsNot Nothing Then OutputFile.Close()
                    If FilterWriter IsNot Nothing Then FilterWriter.Close()
                    If OutlierWriter IsNot Nothing Then OutlierWriter.Close()
                    If UserAttributeWriter IsNot Nothing Then UserAttributeWriter.Close()
                    If ElementVectorWriter IsNot Nothing Then ElementVectorWriter.Close()
                    If ReserveWriterB IsNot Nothing Then ReserveWriterB.Close()
                    If EvaluationWriter IsNot Nothing Then EvaluationWriter.Close()
                    If ZwPosWriter IsNot Nothing Then ZwPosWriter.Close()
            End Select
        Catch ex As Exception
            ' A failure during "open" leaves the writers before the failing file open and the
            ' later fields unchanged.
            FatalErrors += 1
            Logfile("", vbNewLine & "OutputFiles:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)

        End Try
    End Sub


End Class
