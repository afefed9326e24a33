' Builds parts of an XML export for the calibration data, expands a numbered recall range into a
' list of names, saves the finished XML document in the background, and clears shared state. Every
' member works on class-level fields. XML_String collects the appended XML text, MeasureElements
' and CheckFeatures serve as lookups, Recall_Names and TeilungsDaten are filled for later steps,
' and XML_Doc is what gets written to disk. INIT sets all of these to Nothing, so they must be
' assigned again before the writer or recall methods run. Those two private methods count any
' exception in FatalErrors and log it rather than throwing it.
Imports System.Net.Sockets
Imports System.Runtime.Serialization.Formatters
Imports System.Xml
Imports System.Xml.XPath
Imports System.Text
Imports System.Math
Imports ZCad
Partial Public Class Calibrator



    ''' <summary>
    ''' Adds nothing unless Type is primary, secondary or tertiary (in any case) and the datum name
    ''' is not blank. Otherwise it appends a &lt;type_datum&gt; block holding the escaped feature
    ''' name. A csys element is added only when the name is a key in MeasureElements. The
    ''' control-feature elements are added only when MMC_ControlFeature is set.
    ''' </summary>
    Private Sub XML_Write_PrimarySecondaryTertiaryData(Type As String, DATA_ As FeatureElement_DEF)
        Try
            Dim q As String = Chr(34)
            Select Case LCase(Type)
                Case "primary", "secondary", "tertiary"
                    If Trim(DATA_.Name) <> "" Then
                        XML_String.AppendLine(Tab_(3) & "<" & LCase(Type) & "_datum>")
                        XML_String.AppendLine(Tab_(4) & "<feature>" & XML_Sonderzeichen(Trim(DATA_.Name)) & "</feature>")
                        If MeasureElements.ContainsKey(DATA_.Name) Then
                            XML_String.AppendLine(Tab_(4) & "<csys>" & MeasureElements.Item(DATA_.Name).BezugsSystem & "</csys>")
                        End If
                        If Trim(DATA_.MMC_ControlFeature) <> "" Then
                            XML_String.AppendLine(Tab_(4) & "<" & LCase(Type) & "_control_feature>" & XML_Sonderzeichen(DATA_.MMC_ControlFeature) & "</" & LCase(Type) & "_control_feature>")
                            Select Case LCase(DATA_.MMCType)
                                Case "mmc", "lmc"
                                    ' The info element defaults to, for example, "secondary_info".
                                    ' It becomes "secondary_info_specification" when the control
                                    ' feature's Quality is minmaxdimension.
                                    Dim sTMP = LCase(Type) & "_info"
                                    If CheckFeatures.ContainsKey(DATA_.MMC_ControlFeature) Then
                                        Select Case LCase(CheckFeatures.Item(DATA_.MMC_ControlFeature).Quality)
                                            Case "minmaxdimension"
                                                sTMP = LCase(Type) & "_info_specification"
                                        End Select
                                    End If

                                    If CheckFeatures.ContainsKey(DATA_.MMC_ControlFeature) Then
                                        ' Index 0 is unused. Slots 1 to 4 are joined by commas:
                                        ' the quoted MMC type, then SollWert, TolO and TolU, each
                                        ' trimmed. For example, MMCType "LMC", SollWert 10, TolO
                                        ' 0.1 and TolU -0.1 gives "LMC",10,0.1,-0.1. These values
                                        ' are not passed through XML_Sonderzeichen.
                                        Dim sValues(4) As String
                                        sValues(1) = q & DATA_.MMCType & q
                                        sValues(2) = Trim(CheckFeatures.Item(DATA_.MMC_ControlFeature).SollWert)
                                        sValues(3) = Trim(CheckFeatures.Item(DATA_.MMC_ControlFeature).TolO)
                                        sValues(4) = Trim(CheckFeatures.Item(DATA_.MMC_ControlFeature).TolU)
                                        XML_String.AppendLine(Tab_(4) & "<" & sTMP & ">" & sValues(1) & "," & sValues(2) & "," & sValues(3) & "," & sValues(4) & "</" & sTMP & ">")
                                    End If
                            End Select
                        End If
                        XML_String.AppendLine(Tab_(3) & "</" & LCase(Type) & "_datum>")
                    End If
            End Select
        Catch ex As Exception
            FatalErrors += 1
            LogFile("", vbNewLine & "XML_Write_PrimarySecondaryTertiaryData:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
        End Try
    End Sub
    ''' <summary>
    ''' Recall_Names is replaced with an empty list on every call. It stays empty unless a "-" lies
    ''' between the "(" and the following ")". For example, "Bore(1-5)" yields Bore(1) through
    ''' Bore(5).
    ''' </summary>
    Private Sub Set_RecallRange(Recall_Text As String)
        Try
            Dim Name As String = Recall_Text
            Dim Pos(4) As Integer
            Dim Pos1 As Integer = 0
            Dim Pos2 As Integer = 0
            Dim PosEnd As Integer = 0
            Dim ReCallStart As Integer = 0
            Dim ReCallEnd As Integer = 0
            Recall_Text = Trim(Recall_Text)

            Pos1 = InStr(Recall_Text, "(")
            ' Both searches start after "(". When there is no "(", Pos1 is 0, so they start at the
            ' first character.
            Pos2 = InStr(Pos1 + 1, Recall_Text, "-")
            PosEnd = InStr(Pos1 + 1, Recall_Text, ")")

            ReCallStart = 0
            ReCallEnd = 0

            Recall_Names = New List(Of String)

            If Pos2 > Pos1 And Pos2 < PosEnd Then
                ReCallStart = Val(Mid(Recall_Text, Pos1 + 1, Pos2 - Pos1 - 1))
                ReCallEnd = Val(Mid(Recall_Text, Pos2 + 1, PosEnd - Pos2 - 1))
                Dim Anzahl As Integer = ReCallEnd - ReCallStart + 1

                ' The base name comes from the first bracket found in the order ( { [ <, not from
                ' the bracket that appears earliest in the text. That base name is used to look up
                ' MeasureElements.
                Pos(1) = InStr(Recall_Text, "(")
                Pos(2) = InStr(Recall_Text, "{")
                Pos(3) = InStr(Recall_Text, "[")
                Pos(4) = InStr(Recall_Text, "<")
                For i = 1 To 4
                    If Pos(i) > 0 Then
                        Name = Left(Recall_Text, Pos(i) - 1)
                        Exit For
                    End If
                Next
                If MeasureElements.ContainsKey(Name) Then
                    Lese_TeilungsDaten(Name)
                End If
                ' The end index is lowered by the number that DefineNumberOfExcludedFeatures
                ' derives from the first TeilungsDaten entry. For example, "Bore(1-6)" with a
                ' result of "2" produces only Bore(1) to Bore(4).
                If TeilungsDaten.Count > 0 Then
                    Dim sTmp As String = DefineNumberOfExcludedFeatures(TeilungsDaten.Item(0).Ausschluss)
                    ReCallEnd -= Val(sTmp)
                End If
                For j = ReCallStart To ReCallEnd
                    ' The prefix is the text up to and including "(", and each name is closed with
                    ' ")".
                    Recall_Names.Add(Left(Recall_Text, Pos1) & Trim(j.ToString) & ")")
                Next
            End If


        Catch ex As Exception
            FatalErrors += 1
            LogFile("", vbNewLine & "Set_RecallRange:" & vbNewLine & ex.Message & vbNewLine & ex.StackTrace & vbNewLine)
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the thread pool and returns the task. The file goes into the inspection folder,
    ''' adding a backslash if needed, only when SaveXMLFiletoTestplanDirectory trims to "true" in
    ''' any case. Otherwise it goes under UserDataPath\DATAEXPORT\XML. The file name is the
    ''' PruefplanName followed by _KOMP.xml.
    ''' </summary>
    Public Function Save_XML_Document() As Task
        Return Task.Run(Function()
                            ExportStatus = Nothing
                            ExportStatus.Task = 1
                            ExportStatus.TaskComment = "start"
                            Dim XML_Path As String = ""
                            If Trim(LCase(SaveXMLFiletoTestplanDirectory)) = "true" Then
                                If Right(Inspection_FilePath, 1) = "\" Then
                                    XML_Path = Inspection_FilePath & PP_Info.PruefplanName & "_KOMP.xml"
                                Else
                                    XML_Path = Inspection_FilePath & "\" & PP_Info.PruefplanName & "_KOMP.xml"
                                End If
                            Else
                                XML_Path = UserDataPath & "\DATAEXPORT\XML\" & PP_Info.PruefplanName & "_KOMP.xml"
                            End If
                            XML_Doc.Save(XML_Path)

                            ' This point is reached only after Save succeeds. If Save throws, the
                            ' task faults and ExportStatus still shows Task 1, "start".
                            ExportStatus.Task = 3
                            ExportStatus.TaskComment = "successfully finished"
                            Return True
                        End Function)
    End Function


    ''' <summary>
    ''' Drops the references to every inspection, ordering, lookup and XML field. Any later use of
    ''' these fields before they are reassigned raises a NullReferenceException.
    ''' </summary>
    Private Sub INIT()
        Insp_Start = Nothing
        Insp_Geometry = Nothing
        Insp_ControllFeatures = Nothing
        Insp_ConstructedGeo = Nothing
        Insp_Measurement = Nothing
        Insp_MeasElements = Nothing
        Insp_baseSystem = Nothing
        Insp_userDic = Nothing
        Insp_cache = Nothing
        Inspset = Nothing
        ME_ReihenfolgeDict = Nothing
        PM_Reihenfolge = Nothing
        MeasureElements = Nothing
        CheckFeatures = Nothing
        XML_String = Nothing
        XML_Doc = Nothing

    End Sub
End Class
