' Fills the lookup tables that map CAD and CAT vocabulary onto each other, and drives the compact
' XML export of the current measurement plan. ReadMappingData reads each table from a text file
' under UserDataPath\MappingData, and a missing file leaves that table empty. Data_Export fills
' PP_Info from MeasurementPlan.PPName and stamps the export date. It then has
' Export_Data_Kompakt_XML build XML_String and parses the result into XML_Doc. Problems in mapping
' are counted in Warnings, while problems in export are counted in FatalErrors, and both are
' written through Logfile.
Imports System.Xml
Imports System.IO
Imports System.Threading
Imports System.Text


Partial Public Class Calibrator
#Region "Declarations"

#End Region


#Region "Start"

    'Jetzt wird eine Mappingtabelle für die Typen von CAD und CAT

    Private Sub ReadMappingData()
        ' One Try covers every table, so an exception in one file stops all the tables read after
        ' it. Those tables keep whatever they held before, or Nothing on a first call.
        Try
            ' Every table is built anew before its file is checked, so a missing file gives an
            ' empty dictionary, not a stale one.
            Map_cstype = New Dictionary(Of String, String)

            ' Each file has one entry per line, in the form key=value, and is read with the system
            ' default encoding.
            If My.Computer.FileSystem.FileExists(UserDataPath & "\MappingData\cstype.map") Then
                Using sr As New StreamReader(UserDataPath & "\MappingData\cstype.map", System.Text.Encoding.Default)
                Dim daten() As String
                Dim inData As String
                While Not sr.EndOfStream
                    inData = sr.ReadLine()
                    ' A line whose first non-blank characters are // is a comment and is skipped.
                    If Left(Trim(inData), 2) <> "//" Then
                        ' Only the first two pieces are used, so "a=b=c" is stored as key "a" with
                        ' value "b". A line with no "=" gives one piece and is dropped by the next
                        ' test.
                        daten = inData.Split(New Char() {"="c})
                        ' Keys are stored in lower case, so callers must look them up with a
                        ' lower-cased key. Values keep their case and any spaces around them.
                        If daten.Count > 1 Then
                            ' Of a repeated key the first line is kept, and reading goes on; the
                            ' maps below use the same rule.
                            If Not Map_cstype.ContainsKey(LCase(daten(0))) Then Map_cstype.Add(LCase(daten(0)), daten(1))
                        End If
                    End If
                End While
                End Using
            End If

            Map_Feature = New Dictionary(Of String, String)
            If My.Computer.FileSystem.FileExists(UserDataPath & "\MappingData\Feature.map") Then
                Using sr As New StreamReader(UserDataPath & "\MappingData\Feature.map", System.Text.Encoding.Default)
                Dim daten() As String
                Dim inData As String
                While Not sr.EndOfStream
                    inData = sr.ReadLine()
                    If Left(Trim(inData), 2) <> "//" Then
                        daten = inData.Split(New Char() {"="c})
                        If daten.Count > 1 Then
                            If Not Map_Feature.ContainsKey(LCase(daten(0))) Then Map_Feature.Add(LCase(daten(0)), daten(1))
                        End If
                    End If
                End While
                End Using
            End If

            Map_CreationMethod = New Dictionary(Of String, String)
            If My.Computer.FileSystem.FileExists(UserDataPath & "\MappingData\CreationMethod.map") Then
                Using sr As New StreamReader(UserDataPath & "\MappingData\CreationMethod.map", System.Text.Encoding.Default)
                Dim daten() As String
                Dim inData As String
                While Not sr.EndOfStream
                    inData = sr.ReadLine()
                    If Left(Trim(inData), 2) <> "//" Then
                        daten = inData.Split(New Char() {"="c})
                        If daten.Count > 1 Then
                            If Not Map_CreationMethod.ContainsKey(LCase(daten(0))) Then Map_CreationMethod.Add(LCase(daten(0)), daten(1))
                        End If
                    End If
                End While
                End Using
            End If

            Map_CoordinateType = New Dictionary(Of String, String)
            If My.Computer.FileSystem.FileExists(UserDataPath & "\MappingData\CoordinateType.map") Then
                Using sr As New StreamReader(UserDataPath & "\MappingData\CoordinateType.map", System.Text.Encoding.Default)
                Dim daten() As String
                Dim inData As String
                While Not sr.EndOfStream
                    inData = sr.ReadLine()
                    If Left(Trim(inData), 2) <> "//" Then
                        daten = inData.Split(New Char() {"="c})
                        If daten.Count > 1 Then
                            If Not Map_CoordinateType.ContainsKey(LCase(daten(0))) Then Map_CoordinateType.Add(LCase(daten(0)), daten(1))
                        End If
                    End If
                End While
                End Using
            End If

            Map_ProbingStrategy = New Dictionary(Of String, String)
            If My.Computer.FileSystem.FileExists(UserDataPath & "\MappingData\ProbingStrategy.map") Then
                Using sr As New StreamReader(UserDataPath & "\MappingData\ProbingStrategy.map", System.Text.Encoding.Default)
                Dim daten() As String
                Dim inData As String
                While Not sr.EndOfStream
                    inData = sr.ReadLine()
                    If Left(Trim(inData), 2) <> "//" Then
                        daten = inData.Split(New Char() {"="c})
                        If daten.Count > 1 Then
                            If Not Map_ProbingStrategy.ContainsKey(LCase(daten(0))) Then Map_ProbingStrategy.Add(LCase(daten(0)), daten(1))
                        End If
                    End If
                End While
                End Using
            End If

            ' Values in this file hold two fields separated by ";", for example "key=K1;D2" gives
            ' FdtKind "K1" and DimensionType "D2".
            Map_FdtKind_DimensionType = New Dictionary(Of String, PMIData_FdtKind_DimensionType_Def)
            ' A single temp object is filled anew for each line before it is added.
            Dim temp_FdtKind_DimensionType As New PMIData_FdtKind_DimensionType_Def
            If My.Computer.FileSystem.FileExists(UserDataPath & "\MappingData\FdtKind_DimensionType.map") Then
                Using sr As New StreamReader(UserDataPath & "\MappingData\FdtKind_DimensionType.map", System.Text.Encoding.Default)
                Dim daten() As String
                Dim inData As String
                Dim daten2() As String

                While Not sr.EndOfStream
                    inData = sr.ReadLine()
                    If Left(Trim(inData), 2) <> "//" Then
                        daten = inData.Split(New Char() {"="c})
                        If daten.Count > 1 Then
                            daten2 = daten(1).Split(New Char() {";"c})
                            ' A value with fewer than two ";" pieces is ignored. Pieces after the
                            ' second are dropped.
                            If daten2.Count > 1 Then
                                temp_FdtKind_DimensionType.FdtKind = daten2(0)
                                temp_FdtKind_DimensionType.DimensionType = daten2(1)
                                If Not Map_FdtKind_DimensionType.ContainsKey(LCase(daten(0))) Then Map_FdtKind_DimensionType.Add(LCase(daten(0)), temp_FdtKind_DimensionType)
                            End If
                        End If
                    End If
                End While
                End Using
            End If

            Map_ClearensGroup = New Dictionary(Of String, String)
            If My.Computer.FileSystem.FileExists(UserDataPath & "\MappingData\ClearensGroup.map") Then
                Using sr As New StreamReader(UserDataPath & "\MappingData\ClearensGroup.map", System.Text.Encoding.Default)
                Dim daten() As String
                Dim inData As String
                While Not sr.EndOfStream
                    inData = sr.ReadLine()
                    If Left(Trim(inData), 2) <> "//" Then
                        daten = inData.Split(New Char() {"="c})
                        If daten.Count > 1 Then
                            If Not Map_ClearensGroup.ContainsKey(LCase(daten(0))) Then Map_ClearensGroup.Add(LCase(daten(0)), daten(1))
                        End If
                    End If
                End While
                End Using
            End If

            ' Values in this file need four ";" fields, in this order: Zone, ZoneShape, ZonePlane,
            ' Standard.
            Map_ToleranceZone = New Dictionary(Of String, ToleranceZone_DEF)
            Dim temp_ToleranceZone As New ToleranceZone_DEF
            If My.Computer.FileSystem.FileExists(UserDataPath & "\MappingData\ToleranceZone.map") Then
                Using sr As New StreamReader(UserDataPath & "\MappingData\ToleranceZone.map", System.Text.Encoding.Default)
                Dim daten() As String
                Dim inData As String
                Dim daten2() As String

                While Not sr.EndOfStream
                    inData = sr.ReadLine()
                    If Left(Trim(inData), 2) <> "//" Then
                        daten = inData.Split(New Char() {"="c})
                        If daten.Count > 1 Then
                            daten2 = daten(1).Split(New Char() {";"c})
                            ' A line with three or fewer fields is skipped, and a fifth or later
                            ' field is ignored.
                            If daten2.Count >= 4 Then
                                temp_ToleranceZone.Zone = daten2(0)
                                temp_ToleranceZone.ZoneShape = daten2(1)
                                temp_ToleranceZone.ZonePlane = daten2(2)
                                temp_ToleranceZone.Standard = daten2(3)
                                ' Unlike the other tables, this key is stored as written and not
                                ' lower-cased, so lookups here are case-sensitive.
                                If Not Map_ToleranceZone.ContainsKey(daten(0)) Then Map_ToleranceZone.Add(daten(0), temp_ToleranceZone)
                            End If
                        End If
                    End If
                End While
                End Using
            End If

            ' This table is not read from a file. Both "base" and "basissystem" map to the same
            ' value "Basissystem".
            Map_Alignment = New Dictionary(Of String, String)
            Map_Alignment.Add("base", "Basissystem")
            Map_Alignment.Add("basissystem", "Basissystem")

            Map_Strategy = New Dictionary(Of String, String)
            If My.Computer.FileSystem.FileExists(UserDataPath & "\MappingData\Strategy.map") Then
                Using sr As New StreamReader(UserDataPath & "\MappingData\Strategy.map", System.Text.Encoding.Default)
                Dim daten() As String
                Dim inData As String
                While Not sr.EndOfStream
                    inData = sr.ReadLine()
                    If Left(Trim(inData), 2) <> "//" Then
                        daten = inData.Split(New Char() {"="c})
                        If daten.Count > 1 Then
                            If Not Map_Strategy.ContainsKey(LCase(daten(0))) Then Map_Strategy.Add(LCase(daten(0)), daten(1))
                        End If
                    End If
                End While
                End Using
            End If

            Map_Global = New Dictionary(Of String, String)
            If My.Computer.FileSystem.FileExists(UserDataPath & "\MappingData\Global.map") Then
                Using sr As New StreamReader(UserDataPath & "\MappingData\Global.map", System.Text.Encoding.Default)
                Dim daten() As String
                Dim inData As String
                While Not sr.EndOfStream
                    inData = sr.ReadLine()
                    If Left(Trim(inData), 2) <> "//" Then
                        daten = inData.Split(New Char() {"="c})
                        If daten.Count > 1 Then
                            If Not Map_Global.ContainsKey(LCase(daten(0))) Then Map_Global.Add(LCase(daten(0)), daten(1))
                        End If
                    End If
                End While
                End Using
            End If

        Catch ex As Exception
            ' A mapping failure only counts as a warning, and the program goes on with whatever
            ' tables were filled.
            Warnings += 1
            Logfile("", vbNewLine & "ReadMappigData:" & vbNewLine & ex.Message & vbNewLine &
                    ex.StackTrace & vbNewLine)
        End Try
    End Sub

#End Region


#Region "Data_Export"

    ''' <summary>
    ''' OPT1 picks the export format. It is trimmed and upper-cased first, so " xml_kompakt " also
    ''' matches.
    ''' </summary>
    Private Sub Data_Export(ByVal OPT1 As String, ct As CancellationToken)
        Try
            ' "XML_KOMPAKT" is the only format handled; any other value returns without exporting
            ' or logging.
            Select Case UCase(Trim(OPT1))
                Case "XML_KOMPAKT"
                    ' A blank plan name means nothing is exported and XML_Doc stays as it was.
                    If 6 = 6 And Trim(MeasurementPlan.PPName) <> "" Then

                        ' Version is the text after the last underscore of the plan name, trimmed.
                        PP_Info.PruefplanName = MeasurementPlan.PPName
                        PP_Info.Version = ""
                        Dim a = 0
                        ' The scan runs from the end of the name, so the last underscore wins. For
                        ' "Plan_A_V3" it stops at position 7, which sets a = 8.
                        For i = Len(PP_Info.PruefplanName) To 1 Step -1
                            If Mid(PP_Info.PruefplanName, i, 1) = "_" Then
                                a = i + 1
                                Exit For
                            End If
                        Next
                        ' With no underscore, a stays 0 and Version stays blank. For "Plan_A_V3",
                        ' Mid from position 8 gives "V3". A name that ends in "_" gives a past the
                        ' end of the string, and Version is blank.
                        If a > 0 Then
                            PP_Info.Version = Trim(Mid(PP_Info.PruefplanName, a))
                        End If

                        ' The date is stored as day.month.year text, for example "05.03.2024", and
                        ' is not a DateTime.
                        Aktuelles_Export_Datum = Format(Now, "dd.MM.yyyy")
                        ' Cancellation is checked only here, before the export starts. After that,
                        ' only Export_Data_Kompakt_XML can act on the token.
                        If Not ct.IsCancellationRequested Then
                            ' The first three arguments are passed as empty strings, and the
                            ' trimmed plan name is passed as the fourth.
                            Export_Data_Kompakt_XML("", "", "", Trim(MeasurementPlan.PPName), ct)
                            ' Parsing runs only when the export ran; a parse error is counted as
                            ' fatal below.
                            XML_Doc.LoadXml(XML_String.ToString)
                        End If
                    End If
            End Select
        Catch ex As Exception
            ' Export failures, including XML that fails to parse, count as fatal, unlike the
            ' warnings counted in ReadMappingData.
            FatalErrors += 1
            Logfile("", vbNewLine & "Data_Export:" & vbNewLine & ex.Message & vbNewLine &
                ex.StackTrace & vbNewLine)
        End Try
    End Sub

#End Region

End Class
