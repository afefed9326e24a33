' Finds one element's block in the Insp_ConstructedGeo line list by its header text and writes
' what it finds into shared state; the return value is always the empty string. A first pass
' locates the header and uses the Ebene values to find where the block ends. When Art is "param"
' or "param_koord", a second pass walks that range as a small state machine. Lines from
' "omgeolocation" to "iosign:" fill the Geometry reference system, vector coordinates, radius and
' diameter. Lines from "omparameters" to "result:" append tag/text pairs to FormelArtME and
' FormelTextME, with the running count kept in FormelArtME(0).
Imports System.Math

Partial Public Class Calibrator

    ''' <summary>
    ''' Art is compared trimmed and case-insensitively. Any value other than "param" or
    ''' "param_koord" only locates the block and returns. MMNR_ is the element name matched against
    ''' the header line.
    ''' </summary>
    Private Function Suche_ConstructedGeoDaten(Art As String, MMNR_ As String) As Object
        Dim result As Object = ""
        Dim startLevel As Integer = 0
        Dim startIndex As Integer = 0
        Dim endIndex As Integer = 0
        ' searchState is 0 while the header is sought, 1 inside the block, and 2 once the closing
        ' line is found.
        Dim searchState As Integer = 0
        Dim searchLine As String = ""
        ' These are 0/1 switches that the second pass turns on and off as section marker lines go
        ' by.
        Dim inGeoLocation As Integer = 0
        Dim inVector As Integer = 0
        Dim inNormVector As Integer = 0
        Dim paramLine As String = ""
        Dim rawLine As String = ""
        Dim quoteStart As Integer = 0
        Dim quoteEnd As Integer = 0
        ' paramState holds "OK" from the "omparameters" line until the "result:" line; only in
        ' that span are parameter entries recorded.
        Dim paramState As String = ""
        ' SchleifenName is cleared first, so a block without a pattern line leaves it empty.
        ' Teilung_Name is not cleared here and keeps its earlier value in that case.
        Geometry.SchleifenName = ""
        Try
            ' The loop starts at 1, so element 0 is never tested as a header.
            For index As Integer = 1 To Insp_ConstructedGeo.Count - 1
                ' Removing every "#" and lowercasing before the comparison makes the header match
                ' case-insensitive and indifferent to "#" characters.
                searchLine = LCase(Trim(Insp_ConstructedGeo(index).Text.Replace("#", "")))
                Select Case searchState
                    Case 0
                        ' For example, MMNR_ "P12" matches the line "#('P12' ' ->'" once both
                        ' sides are reduced to "('p12' ' ->'".
                        If searchLine = "('" & LCase(Trim(MMNR_)) & "' ' ->'" Then
                            startIndex = index
                            ' The header's Ebene becomes the depth threshold that state 1 uses to
                            ' find the block's end.
                            startLevel = Insp_ConstructedGeo(index).Ebene
                            searchState = 1
                        End If
                    Case 1
                        ' The block ends at the first later line whose Ebene is not greater than
                        ' the header's. That closing line is still included in the parse loop. If
                        ' no such line exists, the block runs to the last line of the list.
                        If Insp_ConstructedGeo(index).Ebene <= CInt(Val(startLevel)) Then
                            endIndex = index
                            searchState = 2
                            Exit For
                        End If
                End Select
            Next
            ' If the header was never found, searchState stays 0 and startIndex and endIndex both
            ' stay 0, so the parse loop reads only element 0.
            If searchState = 1 Then
                endIndex = Insp_ConstructedGeo.Count - 1
            End If

            Select Case Trim(LCase(Art))
                Case "param", "param_koord"
                    ' These fields are blanked before parsing, so a block lacking, say, a radius
                    ' line leaves R3 and D3 empty instead of keeping values from an earlier call.
                    Geometry.X3 = ""
                    Geometry.Y3 = ""
                    Geometry.Z3 = ""
                    Geometry.D3 = ""
                    Geometry.R3 = ""
                    Geometry.BezugsSystem3 = ""
                    inGeoLocation = 0
                    inVector = 0
                    inNormVector = 0
                    ' ReDim without Preserve discards earlier entries, so the counter in
                    ' FormelArtME(0) restarts from the array's default. Valid entry slots are 1 to
                    ' 100; a 101st entry would index past the end, and the Catch would log the
                    ' exception.
                    ReDim FormelTextME(100)
                    ReDim FormelArtME(100)
                    ReDim FormelWertME(100)
                    ' The range is inclusive, so both the header line and the closing line are
                    ' scanned.
                    For lineIndex As Integer = startIndex To endIndex
                        paramLine = LCase(Trim(Insp_ConstructedGeo(lineIndex).Text.Replace("#", "")))
                        ' rawLine keeps its original case, so the reference system and pattern
                        ' names are stored as written; paramLine is lowercased, so formula texts
                        ' are stored in lower case.
                        rawLine = Trim(Insp_ConstructedGeo(lineIndex).Text.Replace("#", ""))
                        ' Geo-location capture stays on from this marker until an "iosign:" line.
                        If LCase(Trim(rawLine)) = "omgeolocation" Then
                            inGeoLocation = 1
                        End If
                        If inGeoLocation = 1 Then
                            ' The name is the text between the first two quotes. For
                            ' "referenceSystem: 'Base'", the quotes sit at 18 and 23, so
                            ' Mid(rawLine, 19, 4) gives "Base". Without a closing quote, quoteEnd
                            ' is 0 and nothing is stored.
                            If LCase(Left(rawLine, 16)) = "referencesystem:" Then
                                quoteStart = InStr(Trim(rawLine), "'")
                                quoteEnd = InStr(quoteStart + 1, Trim(rawLine), "'")
                                If quoteEnd > quoteStart Then
                                    Geometry.BezugsSystem3 = Trim(Mid(rawLine, quoteStart + 1, quoteEnd - quoteStart - 1))
                                End If
                            End If
                            ' Coordinates are taken only after a "vector:" line, so any x:/y:/z:
                            ' lines before it in the section are ignored.
                            If LCase(rawLine) = "vector:" Then
                                inVector = 1
                                inNormVector = 0
                            End If
                            If inVector = 1 Then
                                ' Everything after "x:" goes through WertFilter, Val and
                                ' Wandlewert with MeasurementPlan.Kommastellen before it is stored
                                ' as text; a later x: line overwrites an earlier one.
                                If LCase(Left(rawLine, 2)) = "x:" Then
                                    Geometry.X3 = CStr(Funktionen.Wandlewert(Val(Funktionen.WertFilter(Mid(rawLine, 3))), MeasurementPlan.Kommastellen))
                                End If
                                If LCase(Left(rawLine, 2)) = "y:" Then
                                    Geometry.Y3 = CStr(Funktionen.Wandlewert(Val(Funktionen.WertFilter(Mid(rawLine, 3))), MeasurementPlan.Kommastellen))
                                End If
                                If LCase(Left(rawLine, 2)) = "z:" Then
                                    Geometry.Z3 = CStr(Funktionen.Wandlewert(Val(Funktionen.WertFilter(Mid(rawLine, 3))), MeasurementPlan.Kommastellen))
                                End If
                            End If
                            ' Turning inVector off here stops the normal vector's x:/y:/z: lines
                            ' from overwriting X3, Y3 and Z3.
                            If LCase(rawLine) = "normvector:" Then
                                inVector = 0
                                inNormVector = 1
                            End If
                            ' D3 is derived from R3 and not read from the file. For example,
                            ' "radius: 2.5" stores R3 from 2.5, and 5 is passed through Wandlewert
                            ' for D3.
                            If LCase(Left(rawLine, 7)) = "radius:" Then
                                Geometry.R3 = CStr(Funktionen.Wandlewert(Val(Funktionen.WertFilter(Mid(rawLine, 8))), MeasurementPlan.Kommastellen))
                                Geometry.D3 = CStr(Funktionen.Wandlewert(Val(Geometry.R3) * 2, MeasurementPlan.Kommastellen))
                            End If
                            ' Closes geo-location capture. inVector is not reset, but its checks
                            ' are reached only while inGeoLocation is 1.
                            If LCase(Left(rawLine, 7)) = "iosign:" Then
                                inGeoLocation = 0
                            End If
                        End If
                        ' Parameter capture begins here and runs until a "result:" line.
                        If paramLine = "omparameters" Then
                            paramState = "OK"
                        End If
                        ' This is checked on every line, whatever the section state. The search
                        ' starts at 14 to skip the quotes inside the prefix. For "pattern ' ->'
                        ' 'Loop1'", the quotes sit at 15 and 21, and Mid(rawLine, 16, 5) gives
                        ' "Loop1".
                        If LCase(Trim(Left(rawLine, 13))) = "pattern ' ->'" AndAlso Len(Trim(rawLine)) > 13 Then
                            quoteStart = InStr(14, rawLine, "'")
                            quoteEnd = InStr(quoteStart + 1, rawLine, "'")
                            If quoteEnd > quoteStart Then
                                Teilung_Name = Trim(Mid(rawLine, quoteStart + 1, quoteEnd - quoteStart - 1))
                                Geometry.SchleifenName = Trim(Mid(rawLine, quoteStart + 1, quoteEnd - quoteStart - 1))
                            End If
                        End If
                        ' Each key written as the name followed by " ' ->'" adds one entry.
                        ' FormelArtME(0) is incremented as a string counter, FormelArtME(n) gets
                        ' the tag, and FormelTextME(n) gets the filtered text after the prefix. No
                        ' prefix is a prefix of another, so a line adds at most one entry.
                        If paramState = "OK" Then
                            Select Case LCase(Left(paramLine, 7))
                                ' For "x ' ->' 12.5", the prefix is 7 characters, so
                                ' Mid(paramLine, 8, Len - 7) returns " 12.5", which is trimmed to
                                ' "12.5".
                                Case "x ' ->'"
                                    ' FormelVorhanden is only set here, never cleared, so it stays
                                    ' "X" after any call that recorded an entry.
                                    FormelVorhanden = "X"
                                    FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                    FormelArtME(CInt(FormelArtME(0))) = "X"
                                    FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 8, Len(paramLine) - 7))))
                                Case "y ' ->'"
                                    FormelVorhanden = "X"
                                    FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                    FormelArtME(CInt(FormelArtME(0))) = "Y"
                                    FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 8, Len(paramLine) - 7))))
                                Case "z ' ->'"
                                    FormelVorhanden = "X"
                                    FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                    FormelArtME(CInt(FormelArtME(0))) = "Z"
                                    FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 8, Len(paramLine) - 7))))
                            End Select
                            ' The two-letter keys use an 8-character prefix, so their text starts
                            ' at position 9; each later group follows the same rule of prefix
                            ' length plus one.
                            Select Case LCase(Left(paramLine, 8))
                                Case "a1 ' ->'"
                                    FormelVorhanden = "X"
                                    FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                    FormelArtME(CInt(FormelArtME(0))) = "A1"
                                    FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 9, Len(paramLine) - 8))))
                                Case "a2 ' ->'"
                                    FormelVorhanden = "X"
                                    FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                    FormelArtME(CInt(FormelArtME(0))) = "A2"
                                    FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 9, Len(paramLine) - 8))))
                                Case "nx ' ->'"
                                    FormelVorhanden = "X"
                                    FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                    FormelArtME(CInt(FormelArtME(0))) = "nx"
                                    FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 9, Len(paramLine) - 8))))
                                Case "ny ' ->'"
                                    FormelVorhanden = "X"
                                    FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                    FormelArtME(CInt(FormelArtME(0))) = "ny"
                                    FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 9, Len(paramLine) - 8))))
                                Case "nz ' ->'"
                                    FormelVorhanden = "X"
                                    FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                    FormelArtME(CInt(FormelArtME(0))) = "nz"
                                    FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 9, Len(paramLine) - 8))))
                            End Select
                            ' The stored tag differs from the key, here "L" for len; diameter,
                            ' planenumber, anglesegment and anglefordisplay are likewise stored as
                            ' "D", "RaumAchse", "WinkelBereich" and "StartWinkel".
                            If LCase(Left(paramLine, 9)) = "len ' ->'" Then
                                FormelVorhanden = "X"
                                FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                FormelArtME(CInt(FormelArtME(0))) = "L"
                                FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 10, Len(paramLine) - 9))))
                            End If
                            Select Case LCase(Left(paramLine, 13))
                                Case "actualx ' ->'"
                                    FormelVorhanden = "X"
                                    FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                    FormelArtME(CInt(FormelArtME(0))) = "actualX"
                                    FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 14, Len(paramLine) - 13))))
                                Case "actualy ' ->'"
                                    FormelVorhanden = "X"
                                    FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                    FormelArtME(CInt(FormelArtME(0))) = "actualY"
                                    FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 14, Len(paramLine) - 13))))
                                Case "actualz ' ->'"
                                    FormelVorhanden = "X"
                                    FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                    FormelArtME(CInt(FormelArtME(0))) = "actualZ"
                                    FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 14, Len(paramLine) - 13))))
                            End Select
                            ' This 19-character prefix ends where "coordpolheight" and
                            ' "coordpolradius" differ from it, so the separate 20-character test
                            ' below cannot match the same line.
                            If LCase(Left(paramLine, 19)) = "coordpolangle ' ->'" Then
                                FormelVorhanden = "X"
                                FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                FormelArtME(CInt(FormelArtME(0))) = "coordPolAngle"
                                FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 20, Len(paramLine) - 19))))
                            End If
                            Select Case LCase(Left(paramLine, 20))
                                Case "coordpolheight ' ->'"
                                    FormelVorhanden = "X"
                                    FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                    FormelArtME(CInt(FormelArtME(0))) = "coordPolHeight"
                                    FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 21, Len(paramLine) - 20))))
                                Case "coordpolradius ' ->'"
                                    FormelVorhanden = "X"
                                    FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                    FormelArtME(CInt(FormelArtME(0))) = "coordPolRadius"
                                    FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 21, Len(paramLine) - 20))))
                            End Select
                            If LCase(Left(paramLine, 14)) = "diameter ' ->'" Then
                                FormelVorhanden = "X"
                                FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                FormelArtME(CInt(FormelArtME(0))) = "D"
                                FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 15, Len(paramLine) - 14))))
                            End If
                            If LCase(Left(paramLine, 17)) = "planenumber ' ->'" Then
                                FormelVorhanden = "X"
                                FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                FormelArtME(CInt(FormelArtME(0))) = "RaumAchse"
                                FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 18, Len(paramLine) - 17))))
                            End If
                            If LCase(Left(paramLine, 18)) = "anglesegment ' ->'" Then
                                FormelVorhanden = "X"
                                FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                FormelArtME(CInt(FormelArtME(0))) = "WinkelBereich"
                                FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 19, Len(paramLine) - 18))))
                            End If
                            If LCase(Left(paramLine, 21)) = "anglefordisplay ' ->'" Then
                                FormelVorhanden = "X"
                                FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                FormelArtME(CInt(FormelArtME(0))) = "StartWinkel"
                                FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, 22, Len(paramLine) - 21))))
                            End If
                            ' The 15-character prefix ends with the opening quote of the comment
                            ' text, which is why quoteStart is fixed at 15.
                            If LCase(Left(paramLine, 15)) = "comment ' ->' '" Then
                                FormelVorhanden = "X"
                                FormelArtME(0) = CStr(CDbl(FormelArtME(0)) + 1)
                                FormelArtME(CInt(FormelArtME(0))) = "Comment"
                                quoteStart = 15
                                ' For "comment ' ->' 'bore a'", the closing quote is at 22, and
                                ' Mid(paramLine, 16, 6) gives "bore a". If there is no closing
                                ' quote, quoteEnd is 0, the negative length makes Mid raise an
                                ' exception, and the Catch logs it.
                                quoteEnd = InStr(16, paramLine, "'")
                                FormelTextME(CInt(FormelArtME(0))) = CStr(Funktionen.TextFilter(Trim(Mid(paramLine, quoteStart + 1, quoteEnd - quoteStart - 1))))
                            End If
                            ' This runs after the prefix tests in the same iteration, so the
                            ' "result:" line itself records nothing before capture stops.
                            If LCase(Trim(paramLine)) = "result:" Then
                                paramState = ""
                            End If
                        End If
                    Next
            End Select
            ' The outcome is delivered only through the shared fields and arrays set above.
            result = ""
        Catch ex As Exception
            ' An exception counts as a fatal error and is logged with its stack trace. Anything
            ' already written to Geometry or the formula arrays stays as it was, and the empty
            ' result is still returned.
            FatalErrors += 1
            Logfile("", vbCrLf & "Suche_ConstructedGeoDaten:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
        Return result
    End Function
End Class
