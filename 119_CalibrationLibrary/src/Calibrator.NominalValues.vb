' Parses the nominal geometry of one inspection element out of the text lines in Insp_Geometry and
' stores it in Geometry, the formula arrays and Einschraenkung. Suche_SOLLWerte looks up the
' element's line range in SatzNr_ME_Geometry and walks the lines one by one. A set of flags
' switches on at a marker line and off at a closing line or when the Ebene value drops, so the
' same key, such as "x:", lands in different fields depending on the block it sits in. Several
' branches read ahead by advancing the loop counter, which makes the outer loop skip those lines.
' Restriction data from an escurvelimits block goes to Schreibe_Auswertedaten when the block ends,
' and any exception is counted in FatalErrors and logged.
Imports System.Windows
Imports System.Windows.Media


Partial Public Class Calibrator

    ''' <summary>
    ''' Looks up MMNR_ and rebuilds the shared Geometry record from its lines. Callers read the
    ''' results from Geometry, FormelTextME, FormelArtME and Einschraenkung, because res is never
    ''' reassigned after its start value.
    ''' </summary>
    Private Function Suche_SOLLWerte(ByVal MMNR_ As String)
        Dim res : res = ""

        ' A fresh ME_Data for each call keeps values of the previously parsed element from showing
        ' through. The blank strings give every field a defined value when the element's lines
        ' lack that key.
        Geometry = New ME_Data
        Geometry.RefGeo = AktuelleRefGeo
        Geometry.IoSign = ""
        Geometry.LEN = ""
        Geometry.LEN1 = ""
        Geometry.LEN2 = ""
        Geometry.X = "" : Geometry.Y = "" : Geometry.Z = ""
        Geometry.VectorX2 = "" : Geometry.VectorY2 = "" : Geometry.VectorZ2 = ""
        Geometry.ElementVektor_X = "" : Geometry.ElementVektor_Y = "" : Geometry.ElementVektor_Z = ""
        Geometry.AngleOfRotation = ""
        Geometry.Diameter2 = "" : Geometry.Radius2 = "" : Geometry.Diameter22 = "" : Geometry.Radius22 = ""
        Geometry.Ref = "" : Geometry.RaumAchse = "" : Geometry.Distance = ""
        Geometry.ApexAngle = ""
        Geometry.ProjectedDirectionVector = New ProjectedDirectionVector_DEF
        ' Each call resizes the three formula arrays to indices 0 to 100 and drops their earlier
        ' contents. Index 0 of FormelArtME serves as the entry counter, so entries start at 1.
        ReDim FormelTextME(100) : ReDim FormelArtME(100) : ReDim FormelWertME(100)
        Try
            ' A blank or unknown key skips parsing entirely, leaving Geometry with the blank
            ' values set above.
            If Trim(MMNR_) <> "" And SatzNr_ME_Geometry.ContainsKey(MMNR_) Then
                ' Start, Ende and RefMMNR come from the index entry for this element; RefMMNR1_ is
                ' the key under which restriction data is written.
                Dim Start1_ As Integer = SatzNr_ME_Geometry.Item(MMNR_).Start
                Dim Ende_ As Integer = SatzNr_ME_Geometry.Item(MMNR_).Ende
                Dim RefMMNR1_ As String = SatzNr_ME_Geometry(MMNR_).RefMMNR
                ' Start must be positive and Ende strictly greater, so an unset range or a range
                ' of a single line is not parsed.
                If Val(Start1_) > 0 And Val(Ende_) > Val(Start1_) Then
                    Dim Art_Geometry As String = ""
                    Dim Art_Parameters As String = ""

                    ' Teilung_Name is shared state and is cleared here, so a name can only come
                    ' from this element's pattern lines.
                    Teilung_Name = ""
                    Geometry.BezugsSystem = "Basissystem"
                    Dim Teilung As String : Teilung = ""
                    Dim Matrix As String : Matrix = ""
                    Dim matrix_index As Integer : matrix_index = 0
                    ' PCS_Ebene and PDV_Ebene hold the Ebene of the line that opened a block, with
                    ' -1 meaning no block is open.
                    Dim PCS_Ebene As Integer : PCS_Ebene = -1
                    Dim PDV_Ebene As Integer : PDV_Ebene = -1
                    Dim eingabe As String = ""
                    Dim p1 As Integer : p1 = 0
                    Dim p2 As Integer : p2 = 0
                    Dim PosA As Integer
                    Dim PosB As Integer
                    Dim array_matrix As Boolean : array_matrix = False
                    Dim esc_area As Boolean : esc_area = False
                    Dim array_mtrx As Integer = 0

                    ' ii is advanced inside several branches to consume child lines, and Visual
                    ' Basic honours that change, so those lines are not visited again by this
                    ' loop.
                    For ii = Val(Start1_) To Val(Ende_)

                        ' '#' is removed from each line before any prefix test, so every match
                        ' below works on the cleaned, trimmed text.
                        eingabe = Trim(Insp_Geometry(ii).Text.Replace("#", ""))

                        If LCase(Left(eingabe, 18)) = "referencesystem: '" Then
                            ' Drops the 18-character prefix and the last character:
                            ' "referencesystem: 'ABC'" has 22 characters, and Mid from 19 for 3
                            ' characters gives "ABC" without the closing quote.
                            Geometry.Ref = Trim(Mid(eingabe, 19, Len(eingabe) - 19))
                        End If

                        ' These markers must stand alone on a line; they open the geolocation,
                        ' matrix and parameter blocks handled further down.
                        Select Case LCase(Trim(eingabe))


                            Case "omgeolocation" : Art_Geometry = "OK"
                            Case "matrix:" : Matrix = "OK"
                            Case "omparameters" : Art_Parameters = "OK"

                        End Select

                        ' Unlike the exact match for Matrix above, any line beginning with
                        ' "matrix:" arms the array reader, and any line beginning with "location:"
                        ' arms the normvector reader below.
                        If LCase(Left(eingabe, 7)) = "matrix:" Then array_matrix = True
                        If LCase(Left(eingabe, 9)) = "location:" Then esc_area = True

                        Select Case LCase(eingabe)

                            ' Records the Ebene of a projecteddirectionvector line, so that while
                            ' it is open the normvector reader also fills
                            ' ProjectedDirectionVector.
                            Case "projecteddirectionvector" : PDV_Ebene = Insp_Geometry(ii).Ebene

                        End Select

                        ' The first three array lines after a matrix line become VectorX2,
                        ' VectorY2 and VectorZ2 in that order. array_mtrx is not reset within a
                        ' call, so later matrices of the same element do not overwrite them.
                        If array_matrix = True Then
                            If LCase(Left(eingabe, 5)) = "array" And Len(eingabe) > 10 Then

                                ' Keeps the text between the word array and the first closing
                                ' parenthesis: for "array 1 0 0)" PosB is 12, and Mid from 6 for 6
                                ' characters gives "1 0 0" after trimming.
                                PosB = InStr(eingabe, ")")

                                Select Case array_mtrx

                                    Case 0
                                        array_mtrx = 1
                                        If PosB > 0 Then
                                            Geometry.VectorX2 = Trim(Mid(eingabe, 6, PosB - 6))
                                        Else
                                            ' Without a closing parenthesis the last character is
                                            ' still dropped.
                                            Geometry.VectorX2 = Trim(Mid(eingabe, 6, Len(eingabe) - 6))
                                        End If

                                    Case 1
                                        array_mtrx = 2
                                        If PosB > 0 Then
                                            Geometry.VectorY2 = Trim(Mid(eingabe, 6, PosB - 6))
                                        Else
                                            Geometry.VectorY2 = Trim(Mid(eingabe, 6, Len(eingabe) - 6))
                                        End If

                                    Case 2
                                        array_mtrx = 3
                                        If PosB > 0 Then
                                            Geometry.VectorZ2 = Trim(Mid(eingabe, 6, PosB - 6))
                                        Else
                                            Geometry.VectorZ2 = Trim(Mid(eingabe, 6, Len(eingabe) - 6))
                                        End If

                                        array_matrix = False
                                End Select
                            End If
                        End If

                        If esc_area Then

                            Select Case LCase(Trim(eingabe))

                                Case "normvector:"
                                    ' Reads the next five lines as the components of the normal
                                    ' vector, moving ii past them.
                                    For i = 1 To 5
                                        ii = ii + 1
                                        eingabe = Trim(Insp_Geometry(ii).Text.Replace("#", ""))

                                        Select Case LCase(eingabe)
                                            Case "projecteddirectionvector" : PDV_Ebene = Insp_Geometry(ii).Ebene
                                        End Select

                                        If LCase(Left(eingabe, 2)) = "x:" Then
                                            ' Val stops at the first non-numeric character, so "x:
                                            ' 0.5)" becomes 0.5 and is formatted with seven
                                            ' decimals. The replace turns a culture-dependent
                                            ' decimal comma into a point, giving "0.5000000".
                                            ElementVektor_X = Format(Val(Mid(eingabe, 4, Len(eingabe) - 3)), "0.0000000").Replace(",", ".")
                                            Geometry.ElementVektor_X = ElementVektor_X
                                            If PDV_Ebene > 0 Then
                                                ' The projected direction vector keeps the raw text
                                                ' after "x:" with parentheses removed and no
                                                ' trimming, so a leading space survives.
                                                Geometry.ProjectedDirectionVector.x = Mid(eingabe, 3).Replace(",", ".").Replace(")", "")
                                            End If
                                        End If

                                        If LCase(Left(eingabe, 2)) = "y:" Then
                                            ElementVektor_Y = Format(Val(Mid(eingabe, 4, Len(eingabe) - 3)), "0.0000000").Replace(",", ".")
                                            Geometry.ElementVektor_Y = ElementVektor_Y
                                            If PDV_Ebene > 0 Then
                                                Geometry.ProjectedDirectionVector.y = Mid(eingabe, 3).Replace(",", ".").Replace(")", "")
                                            End If
                                        End If

                                        If LCase(Left(eingabe, 2)) = "z:" Then
                                            ElementVektor_Z = Format(Val(Mid(eingabe, 4, Len(eingabe) - 3)), "0.0000000").Replace(",", ".")
                                            Geometry.ElementVektor_Z = ElementVektor_Z
                                            If PDV_Ebene > 0 Then
                                                Geometry.ProjectedDirectionVector.z = Mid(eingabe, 3).Replace(",", ".").Replace(")", "")

                                            End If
                                        End If

                                    Next
                                    ' After the five reads eingabe holds the fifth line, so the
                                    ' reference axis is taken only from that line. A lower Ebene
                                    ' on that line closes the projected-direction block.
                                    If PDV_Ebene > 0 Then
                                        If LCase(Left(eingabe, 14)) = "referenceaxis:" Then
                                            Geometry.ProjectedDirectionVector.referenceAxis = Mid(eingabe, 15).Replace(",", ".").Replace(")", "")
                                        End If
                                        If Insp_Geometry(ii).Ebene < PDV_Ebene Then
                                            PDV_Ebene = -1
                                        End If
                                    End If

                                    ' Disarmed after one normvector, so a later normvector outside
                                    ' a location block is not read here.
                                    esc_area = False
                            End Select
                        End If

                        Select Case LCase(Left(eingabe, 6))

                            Case "uaxis:"
                                Dim tmp_ebene As Integer
                                ' The first child's Ebene marks the depth of the block. The scan
                                ' of up to ten lines stops at "angle:" or as soon as a line lies
                                ' shallower.
                                tmp_ebene = Insp_Geometry(ii + 1).Ebene
                                For i2 = 1 To 10
                                    ii = ii + 1
                                    eingabe = Trim(Insp_Geometry(ii).Text.Replace("#", ""))
                                    Select Case LCase(Left(eingabe, 6))

                                        ' Seventeen decimals keep the angle string at full
                                        ' precision, with a decimal point whatever the culture.
                                        Case "angle:" : Geometry.AngleOfRotation = Format(Val(Mid(eingabe, 7, Len(eingabe) - 6)), "0.00000000000000000").Replace(",", ".") : Exit For
                                    End Select
                                    If Insp_Geometry(ii).Ebene < tmp_ebene Then Exit For
                                Next
                        End Select

                        Select Case LCase(Left(eingabe, 7))

                            ' Keeps everything after the 7-character "iosign:" prefix as trimmed
                            ' text.
                            Case "iosign:" : Geometry.IoSign = Trim(Microsoft.VisualBasic.Right(eingabe, Len(eingabe) - 7))

                        End Select

                        Select Case LCase(Left(eingabe, 10))

                            ' The number after the 10-character prefix is reformatted with
                            ' seventeen decimals and a decimal point.
                            Case "apexangle:" : Geometry.ApexAngle = Format(Val(Mid(eingabe, 11, Len(eingabe) - 10)), "0.00000000000000000").Replace(",", ".")

                        End Select

                        Select Case LCase(Left(eingabe, 6))

                            Case "limit:"
                                ' A bare "limit:" line means the limits follow on a point line
                                ' below; otherwise the value sits on the same line.
                                If Len(Trim(eingabe)) = 6 Then
                                    Dim tmp_ebene As Integer
                                    tmp_ebene = Insp_Geometry(ii + 1).Ebene
                                    For i2 = 1 To 10
                                        ii = ii + 1
                                        eingabe = Trim(Insp_Geometry(ii).Text.Replace("#", ""))

                                        Select Case LCase(Left(eingabe, 5))

                                            Case "point"
                                                ' "point 10 20)" loses its parenthesis and splits on
                                                ' spaces into "point", "10" and "20", giving LEN1 =
                                                ' "10" and LEN2 = "20". Fewer than three parts ends
                                                ' the scan without setting either field.
                                                Dim arr() : arr = eingabe.Replace(")", "").Split(" ")
                                                If arr.Count < 3 Then Exit For
                                                Geometry.LEN1 = arr(1)
                                                Geometry.LEN2 = arr(2)

                                                Exit For


                                        End Select
                                        If Insp_Geometry(ii).Ebene < tmp_ebene Then Exit For
                                    Next
                                Else
                                    ' "limit: 25.5" leaves " 25.5" after the prefix, Val gives
                                    ' 25.5, and Str plus Trim yields "25.5".
                                    Geometry.LEN = Trim(Str(Val(Microsoft.VisualBasic.Right(eingabe, Len(eingabe) - 6)))).Replace(",", ".")
                                End If

                        End Select

                        Select Case LCase(Left(eingabe, 11))

                            ' Takes the text after the 11-character prefix with parentheses
                            ' removed.
                            Case "expansiona:" : Geometry.ExpansionA = Trim(Microsoft.VisualBasic.Right(eingabe, Len(eingabe) - 11).Replace(")", ""))
                            Case "expansionb:" : Geometry.ExpansionB = Trim(Microsoft.VisualBasic.Right(eingabe, Len(eingabe) - 11).Replace(")", ""))

                        End Select

                        Select Case LCase(Trim(Left(eingabe, 13)))

                            ' "pattern ' ->'" is exactly 13 characters. A quoted name may follow
                            ' on the same line; otherwise Teilung is set, so the name comes from a
                            ' later identifier line.
                            Case "pattern ' ->'"

                                If Len(Trim(eingabe)) > 13 Then
                                    ' Searching from character 14 skips the quotes of the arrow
                                    ' itself: for "pattern ' ->' 'Loop1'" PosA is 15, PosB is 21,
                                    ' and the name is the five characters "Loop1".
                                    PosA = InStr(14, eingabe, "'") : PosB = InStr(PosA + 1, eingabe, "'")
                                    If PosB > PosA Then
                                        Teilung_Name = Trim(Mid(eingabe, PosA + 1, PosB - PosA - 1))
                                        Geometry.SchleifenName = Trim(Mid(eingabe, PosA + 1, PosB - PosA - 1))
                                    End If
                                Else
                                    Teilung = "J"
                                End If

                        End Select

                        If Teilung = "J" Then
                            Select Case LCase(Trim(Left(eingabe, 11)))
                                Case "identifier:"
                                    PosA = InStr(12, eingabe, "'") : PosB = InStr(PosA + 1, eingabe, "'")
                                    If PosB > PosA Then
                                        Teilung_Name = Trim(Mid(eingabe, PosA + 1, PosB - PosA - 1))
                                        Geometry.SchleifenName = Trim(Mid(eingabe, PosA + 1, PosB - PosA - 1))
                                        ' Clearing Teilung means only the first identifier after a
                                        ' bare pattern line supplies the name.
                                        Teilung = ""
                                    End If
                            End Select
                        End If

                        ' Formula lines are collected only between an omparameters line and the
                        ' next result: line. Each match bumps the counter in FormelArtME(0),
                        ' stores a kind tag at the new index and the filtered text after the arrow
                        ' in FormelTextME, and sets FormelVorhanden.
                        If Art_Parameters = "OK" Then
                            Select Case LCase(Left(eingabe, 7))
                                ' For "x ' ->' a+b" the 7-character prefix is cut, leaving "a+b"
                                ' after trimming, and that text goes through TextFilter.
                                Case "x ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "X" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 8, Len(eingabe) - 7)))
                                Case "y ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "Y" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 8, Len(eingabe) - 7)))
                                Case "z ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "Z" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 8, Len(eingabe) - 7)))
                            End Select

                            Select Case LCase(Left(eingabe, 8))
                                Case "a1 ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "A1" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 9, Len(eingabe) - 8)))
                                Case "a2 ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "A2" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 9, Len(eingabe) - 8)))
                                Case "nx ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "nx" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 9, Len(eingabe) - 8)))
                                Case "ny ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "ny" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 9, Len(eingabe) - 8)))
                                Case "nz ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "nz" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 9, Len(eingabe) - 8)))
                            End Select

                            ' Prefixes are compared at their exact length, so "len ' ->'" (9
                            ' characters) does not catch "len1 ' ->'" lines, whose first nine
                            ' characters differ.
                            Select Case LCase(Left(eingabe, 9))
                                Case "len ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "L" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 10, Len(eingabe) - 9)))
                            End Select

                            Select Case LCase(Left(eingabe, 10))
                                Case "len1 ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "LEN1" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 11, Len(eingabe) - 10)))
                                Case "len2 ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "LEN2" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 11, Len(eingabe) - 10)))
                            End Select

                            Select Case LCase(Left(eingabe, 13))
                                Case "actualx ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "actualX" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 14, Len(eingabe) - 13)))
                                Case "actualy ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "actualY" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 14, Len(eingabe) - 13)))
                                Case "actualz ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "actualZ" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 14, Len(eingabe) - 13)))
                            End Select

                            Select Case LCase(Left(eingabe, 14))
                                Case "distance ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "distance" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 15, Len(eingabe) - 14)))
                                Case "actuala1 ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "actualA1" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 15, Len(eingabe) - 14)))
                                Case "actuala2 ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "actualA2" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 15, Len(eingabe) - 14)))
                            End Select

                            Select Case LCase(Left(eingabe, 19))
                                Case "coordpolangle ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "coordPolAngle" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 20, Len(eingabe) - 19)))
                            End Select

                            Select Case LCase(Left(eingabe, 20))
                                Case "coordpolheight ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "coordPolHeight" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 21, Len(eingabe) - 20)))
                                Case "coordpolradius ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "coordPolRadius" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 21, Len(eingabe) - 20)))
                            End Select

                            Select Case LCase(Left(eingabe, 14))
                                Case "diameter ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "D" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 15, Len(eingabe) - 14)))
                            End Select
                            Select Case LCase(Left(eingabe, 17))

                                Case "planenumber ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "RaumAchse" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 18, Len(eingabe) - 17)))
                            End Select

                            Select Case LCase(Left(eingabe, 18))
                                Case "anglesegment ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "WinkelBereich" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 19, Len(eingabe) - 18)))
                            End Select

                            Select Case LCase(Left(eingabe, 21))
                                Case "anglefordisplay ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "StartWinkel" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 22, Len(eingabe) - 21)))
                            End Select

                            ' A coordpolangle line also matched the earlier case, so it yields two
                            ' entries, tagged coordPolAngle and PolarWinkel, using two of the 100
                            ' slots.
                            Select Case LCase(Left(eingabe, 19))
                                Case "coordpolangle ' ->'" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "PolarWinkel" : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, 20, Len(eingabe) - 19)))
                            End Select

                            Select Case LCase(Left(eingabe, 15))
                                Case "comment ' ->' '" : FormelVorhanden = "X" : FormelArtME(0) = FormelArtME(0) + 1 : FormelArtME(FormelArtME(0)) = "Comment"
                                    ' The comment text starts after the opening quote at character
                                    ' 15 and runs up to the next quote found from character 16.
                                    PosA = 15 : PosB = InStr(16, eingabe, "'") : FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(eingabe, PosA + 1, PosB - PosA - 1)))
                            End Select

                            Select Case LCase(Trim(eingabe))
                                ' Ends the parameter block, so later arrow lines are no longer
                                ' collected.
                                Case "result:" : Art_Parameters = ""
                            End Select

                        End If

                        ' escurvelimits opens the restriction block at that line's Ebene; the
                        ' following lines fill Einschraenkung until a shallower line appears.
                        If LCase(Trim(eingabe)) = "escurvelimits" Then PCS_Ebene = Insp_Geometry(ii).Ebene

                        If PCS_Ebene > 0 Then

                            Select Case LCase(Left(eingabe, 7))
                                Case "active:" : Einschraenkung.Ist_Soll = Trim(Mid(eingabe, 8))
                                Case "nomend:" : Einschraenkung.IstSol_nomEnde = Trim(Mid(eingabe, 8))
                                Case "actend:" : Einschraenkung.IstSol_actEnde = Trim(Mid(eingabe, 8))
                            End Select

                            Select Case LCase(Left(eingabe, 9))
                                Case "nomstart:" : Einschraenkung.IstSol_nomStart = Trim(Mid(eingabe, 10))
                                Case "actstart:" : Einschraenkung.IstSol_actStart = Trim(Mid(eingabe, 10))
                            End Select

                            Select Case LCase(Left(eingabe, 18))
                                Case "activerestriction:"
                                    Einschraenkung.Sollvektorrichtung = Trim(Mid(eingabe, 19))
                                    ' A single trailing parenthesis is stripped from the
                                    ' restriction direction.
                                    If Microsoft.VisualBasic.Right(Einschraenkung.Sollvektorrichtung, 1) = ")" Then Einschraenkung.Sollvektorrichtung = Microsoft.VisualBasic.Left(Einschraenkung.Sollvektorrichtung, Len(Einschraenkung.Sollvektorrichtung) - 1)
                            End Select

                            Select Case LCase(Left(eingabe, 13))
                                Case "label ' ->' '"
                                    ' The IDs are the text between the first pair of parentheses
                                    ' found from character 14.
                                    p1 = InStr(14, eingabe, "(") : p2 = InStr(p1 + 1, eingabe, ")")
                                    If p2 > p1 Then
                                        Einschraenkung.Sollvektorrichtung_IDs = Trim(Mid(eingabe, p1 + 1, p2 - p1 - 1))
                                    End If
                            End Select

                        End If

                        ' The first shallower line closes the block, and the collected values are
                        ' written under RefMMNR1_, after a "-" entry for Einschraenkung. That
                        ' closing line was already tested by the branches above, and this method
                        ' never clears Einschraenkung, so a key missing in this block keeps its
                        ' earlier value.
                        If Val(Insp_Geometry(ii).Ebene) < PCS_Ebene Then
                            PCS_Ebene = -1
                            Schreibe_Auswertedaten(RefMMNR1_, "Einschraenkung", "-")
                            Schreibe_Auswertedaten(RefMMNR1_, "Ist->Soll", Einschraenkung.Ist_Soll)
                            Schreibe_Auswertedaten(RefMMNR1_, "nomStart", Einschraenkung.IstSol_nomStart)
                            Schreibe_Auswertedaten(RefMMNR1_, "nomEnd", Einschraenkung.IstSol_nomEnde)
                            Schreibe_Auswertedaten(RefMMNR1_, "actStart", Einschraenkung.IstSol_actStart)
                            Schreibe_Auswertedaten(RefMMNR1_, "actEnd", Einschraenkung.IstSol_actEnde)
                            Schreibe_Auswertedaten(RefMMNR1_, "SollvektorRichtung", Einschraenkung.Sollvektorrichtung)
                            Schreibe_Auswertedaten(RefMMNR1_, "IDs", Einschraenkung.Sollvektorrichtung_IDs)
                        End If

                        If Art_Geometry = "OK" Then

                            ' The geolocation block ends at the next line starting with "om",
                            ' except the omgeolocation line itself and "omsorderedcollection)".
                            If LCase(Trim(Left(eingabe, 2))) = "om" And LCase(eingabe) <> "omgeolocation" And LCase(eingabe) <> "omsorderedcollection)" Then Art_Geometry = ""

                            Select Case LCase(Left(eingabe, 18))
                                ' Takes the text between the quote at character 18 and the next
                                ' quote found from character 19.
                                Case "referencesystem: '" : PosA = 18 : PosB = InStr(19, eingabe, "'")
                                    Geometry.BezugsSystem = Trim(Mid(eingabe, PosA + 1, PosB - PosA - 1))
                            End Select

                            Select Case LCase(Trim(eingabe))
                                ' Reads the five following lines. X, Y and Z keep any trailing
                                ' parentheses here and lose them after the loop.
                                Case "vector:"
                                    For l1 = 1 To 5
                                        ii = ii + 1
                                        eingabe = Trim(Insp_Geometry(ii).Text.Replace("#", ""))
                                        If LCase(Left(eingabe, 2)) = "x:" Then Geometry.X = Trim(Mid(eingabe, 4, Len(eingabe) - 3))
                                        If LCase(Left(eingabe, 2)) = "y:" Then Geometry.Y = Trim(Mid(eingabe, 4, Len(eingabe) - 3))
                                        If LCase(Left(eingabe, 2)) = "z:" Then Geometry.Z = Trim(Mid(eingabe, 4, Len(eingabe) - 3))
                                    Next

                                ' Inside the geolocation block the normal vector is stored as raw
                                ' text, unlike the formatted version in the location branch.
                                Case "normvector:"
                                    For l1 = 1 To 5
                                        ii = ii + 1
                                        eingabe = Trim(Insp_Geometry(ii).Text.Replace("#", ""))
                                        If LCase(Left(eingabe, 2)) = "x:" Then ElementVektor_X = Trim(Mid(eingabe, 4, Len(eingabe) - 3)) : Geometry.ElementVektor_X = Trim(Mid(eingabe, 4, Len(eingabe) - 3))
                                        If LCase(Left(eingabe, 2)) = "y:" Then ElementVektor_Y = Trim(Mid(eingabe, 4, Len(eingabe) - 3)) : Geometry.ElementVektor_Y = Trim(Mid(eingabe, 4, Len(eingabe) - 3))
                                        If LCase(Left(eingabe, 2)) = "z:" Then ElementVektor_Z = Trim(Mid(eingabe, 4, Len(eingabe) - 3)) : Geometry.ElementVektor_Z = Trim(Mid(eingabe, 4, Len(eingabe) - 3))
                                    Next
                            End Select

                        End If

                        ' Matrix stays on from a bare "matrix:" line until a spaceaxis: line. Its
                        ' vector lines fill the rotated coordinates, and matrix_index counts how
                        ' many components were found.
                        If Matrix = "OK" Then

                            Select Case LCase(Trim(Left(eingabe, 10)))
                                Case "spaceaxis:" : Matrix = ""
                            End Select

                            Select Case LCase(Trim(eingabe))
                                Case "vector:"
                                    For l1 = 1 To 6
                                        ii = ii + 1
                                        eingabe = Trim(Insp_Geometry(ii).Text.Replace("#", ""))
                                        If LCase(Left(eingabe, 2)) = "x:" Then Geometry.X_gedreht = Trim(Mid(eingabe, 4, Len(eingabe) - 3)) : matrix_index = matrix_index + 1
                                        If LCase(Left(eingabe, 2)) = "y:" Then Geometry.Y_gedreht = Trim(Mid(eingabe, 4, Len(eingabe) - 3)) : matrix_index = matrix_index + 1
                                        If LCase(Left(eingabe, 2)) = "z:" Then Geometry.Z_gedreht = Trim(Mid(eingabe, 4, Len(eingabe) - 3)) : matrix_index = matrix_index + 1
                                    Next

                            End Select


                        End If

                        Select Case LCase(Left(eingabe, 7))
                            Case "radius:"
                                ' Mid from 8 for Len-8 also drops the last character: "radius: 5)"
                                ' gives "5". Diameter2 is then Wandlewert of the doubled value,
                                ' 10, with 5 as its second argument.
                                Geometry.Radius2 = Trim(Mid(eingabe, 8, Len(eingabe) - 8))
                                Geometry.Diameter2 = Wandlewert((Val(Trim(Mid(eingabe, 8, Len(eingabe) - 8))) * 2), 5)
                        End Select

                        Select Case LCase(Left(eingabe, 8))
                            ' Same layout as radius: one character longer, filling the second
                            ' radius and its doubled diameter.
                            Case "radius2:" : Geometry.Radius22 = Trim(Mid(eingabe, 9, Len(eingabe) - 9)) : Geometry.Diameter22 = Wandlewert((Val(Trim(Mid(eingabe, 9, Len(eingabe) - 9))) * 2), 5)
                        End Select

                        Select Case LCase(Left(eingabe, 9))
                            ' The distance passes through Val first, so any text after the number
                            ' is ignored.
                            Case "distance:" : Geometry.Distance = Wandlewert(Val(Trim(Mid(eingabe, 10, Len(eingabe) - 9))), 5)
                        End Select

                        Select Case LCase(Left(eingabe, 10))
                            ' Drops the 10-character prefix and the last character.
                            Case "spaceaxis:" : Geometry.RaumAchse = Trim(Mid(eingabe, 11, Len(eingabe) - 11))
                        End Select

                        Select Case LCase(Left(eingabe, 13))
                            ' This line ends parsing of the element, even before Ende is reached.
                            Case "array true)))" : Exit For
                        End Select

                    Next ii

                End If
                ' These cleanups run even when the range check failed, and then act on the blank
                ' defaults.
                Geometry.X = Geometry.X.Replace(")", "")
                Geometry.Y = Geometry.Y.Replace(")", "")
                Geometry.Z = Geometry.Z.Replace(")", "")

                Geometry.Diameter2 = Geometry.Diameter2.Replace(")", "")
                Geometry.Radius2 = Geometry.Radius2.Replace(")", "")
            End If
        Catch ex As Exception
            ' Fields filled before the exception stay in Geometry. The error is counted and
            ' written to the log with its stack trace.
            FatalErrors += 1
            Logfile("", vbCrLf & "Suche_SollWerte:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
        Return res
    End Function

End Class
