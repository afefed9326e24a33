' Finds the block of lines in Insp_ConstructedGeo that belongs to the name MMNR_ and copies what
' that block holds into the shared Geometry object, the ElementVektor_X/Y/Z members and the
' formula tables FormelArtME/FormelTextME. The first loop finds the block: it opens on a header
' line and ends at the next line whose Ebene is not deeper than the header's. The second loop
' walks the block with small state flags. COMP marks a parameters section where "name ' ->'" lines
' become formula entries. LOAD_ marks a geolocation section where vectors, matrix rows and limits
' are read. useMatrix and nachLimitMatrix choose which sub-section is active. The function always
' returns an empty string; an exception is counted in FatalErrors and written to the log, and
' Geometry keeps whatever was set before it.
Partial Public Class Calibrator
    Private Function SucheRefdaten(ByVal MMNR_ As String)
        Dim i, j, k As Integer
        Dim Zeile As String
        Dim Zaehler As Integer

        SucheRefdaten = ""

        ' k = -99 means the header has not been found yet; once it is found, k holds the header's
        ' Ebene and is the level that ends the block.
        k = -99
        i = 0 'Start-Index der zu suchenden Bezugsdaten
        j = 0 'End-Index der zu suchenden Bezugsdaten 
        ' Default reference system, replaced only by a "referencesystem: '...'" line inside a
        ' geolocation section.
        Geometry.BezugsSystem = "Basissystem"
        Try

            Dim DummyString As String = ""
            ' The scan starts at index 1, so the element at index 0 is never tested as a header.
            For z As Integer = 1 To Insp_ConstructedGeo.Count - 1
                DummyString = (Insp_ConstructedGeo(z).Text).Replace("#", "")
                'Start der zu suchenden Bezugsdaten
                If k = -99 Then
                    ' The match ignores case, surrounding blanks and every "#". Example: MMNR_ =
                    ' "Pt1" matches a line "#('pt1' ' ->'".
                    If Trim(LCase(DummyString)) = "('" & Trim(LCase(MMNR_)) & "' ' ->'" Then
                        k = Insp_ConstructedGeo(z).Ebene
                        i = z
                    End If
                Else
                    ' If no later line closes the block, it runs to the end of the list. If the
                    ' name is not found, j stays 0, so nothing is read.
                    If Val(Insp_ConstructedGeo(z).Ebene) <= Val(k) Then
                        ' The closing line itself is included, because the second loop runs from i
                        ' to j inclusive.
                        j = z
                        Exit For
                    End If
                End If
            Next
            ' If the header is the last element, i and j both become Count - 1, so the j > i test
            ' below skips parsing altogether.
            If k <> -99 And j = 0 Then j = Insp_ConstructedGeo.Count - 1

            Dim LOAD_ As String = ""
            Dim COMP As String = ""
            Dim zeichenfolge As Integer = 0
            Dim posHochkomma As Integer = 0
            Dim posKlammer As Integer = 0
            ' useMatrix turns on the reading of "array" rows. nachLimitMatrix turns on the reading
            ' of vector/normvector after "location:". projectionLayer is -1 until a
            ' projecteddirectionvector line is seen.
            Dim useMatrix As Boolean = False
            Dim nachLimitMatrix As Boolean = False
            Dim projectionLayer As Integer = -1
            ' These fields are cleared on every call. Radius2, Diameter2, RaumAchse, RefAchse,
            ' Technology and the ElementVektor values are not cleared, so they keep earlier values
            ' unless this block overwrites them.
            Geometry.X = ""
            Geometry.Y = ""
            Geometry.Z = ""

            Geometry.VectorX2 = ""
            Geometry.VectorY2 = ""
            Geometry.VectorZ2 = ""
            Geometry.LEN = ""
            Geometry.LEN1 = ""
            Geometry.LEN2 = ""

            If j > i Then
                For z As Integer = i To j
                    ' Every test below works on this trimmed line with "#" removed, and most of
                    ' them also lower-case it.
                    Zeile = Trim((Insp_ConstructedGeo(z).Text).Replace("#", ""))

                    Select Case LCase(Zeile)
                        ' COMP is switched on here and off again at a "result:" line. LOAD_, set
                        ' below, is never switched off within one call.
                        Case "omparameters"
                            COMP = "OK"
                    End Select

                    Select Case LCase(Zeile)
                        Case "omgeolocation"
                            LOAD_ = "OK"
                    End Select

                    ' Each matching line appends one formula. FormelArtME(0) is the running count,
                    ' and the new entry goes to that index in both arrays. Example: the count is 2
                    ' and the line is "x ' ->' 'a+b'", so the count becomes 3, FormelArtME(3) =
                    ' "X", and FormelTextME(3) = TextFilter("'a+b'").
                    If COMP = "OK" Then

                        ' Each Select compares a prefix of one fixed length, so each key is tested
                        ' against exactly its own length. The Selects are independent, so a single
                        ' line can match more than one of them.
                        Select Case LCase(Left(Zeile, 7))
                            Case "x ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "X"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 8, Len(Zeile) - 7)))

                            Case "y ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "Y"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 8, Len(Zeile) - 7)))
                            Case "z ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "Z"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 8, Len(Zeile) - 7)))

                            Case Else

                        End Select
                        ' These tags keep their own spelling: "A1", "A2", and lower-case "nx",
                        ' "ny", "nz".
                        Select Case LCase(Left(Zeile, 8))
                            Case "a1 ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "A1"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 9, Len(Zeile) - 8)))

                            Case "a2 ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "A2"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 9, Len(Zeile) - 8)))
                            Case "nx ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "nx"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 9, Len(Zeile) - 8)))

                            Case "ny ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "ny"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 9, Len(Zeile) - 8)))

                            Case "nz ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "nz"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 9, Len(Zeile) - 8)))

                            Case Else

                        End Select
                        Select Case LCase(Left(Zeile, 9))
                            Case "len ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "L"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 10, Len(Zeile) - 9)))
                            Case Else

                        End Select
                        Select Case LCase(Left(Zeile, 13))
                            Case "actualx ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "actualX"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 14, Len(Zeile) - 13)))

                            Case "actualy ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "actualY"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 14, Len(Zeile) - 13)))

                            Case "actualz ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "actualZ"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 14, Len(Zeile) - 13)))

                            Case Else

                        End Select
                        Select Case LCase(Left(Zeile, 19))
                            ' A "coordpolangle" line also matches the Select further down, so it
                            ' appends two entries: "coordPolAngle" and "PolarWinkel".
                            Case "coordpolangle ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "coordPolAngle"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 20, Len(Zeile) - 19)))
                        End Select
                        Select Case LCase(Left(Zeile, 20))
                            Case "coordpolheight ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "coordPolHeight"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 21, Len(Zeile) - 20)))

                            Case "coordpolradius ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "coordPolRadius"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 21, Len(Zeile) - 20)))

                        End Select
                        Select Case LCase(Left(Zeile, 14))
                            Case "diameter ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "D"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 15, Len(Zeile) - 14)))
                        End Select
                        Select Case LCase(Left(Zeile, 17))
                            ' A planenumber formula is stored under the tag "RaumAchse".
                            Case "planenumber ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "RaumAchse"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 18, Len(Zeile) - 17)))

                        End Select
                        Select Case LCase(Left(Zeile, 18))
                            Case "anglesegment ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "WinkelBereich"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 19, Len(Zeile) - 18)))
                        End Select
                        Select Case LCase(Left(Zeile, 21))
                            Case "anglefordisplay ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "StartWinkel"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 22, Len(Zeile) - 21)))
                        End Select
                        Select Case LCase(Left(Zeile, 19))
                            Case "coordpolangle ' ->'"
                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "PolarWinkel"
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid(Zeile, 20, Len(Zeile) - 19)))

                            Case Else

                        End Select
                        Select Case LCase(Left(Zeile, 15))
                            ' The comment text runs from position 16 up to the next apostrophe.
                            ' Example: "comment ' ->' 'abc'" gives posHochkomma = 19 and Mid(16,
                            ' 3) = "abc". Without a closing apostrophe the length is negative, Mid
                            ' throws, and the Catch handles it.
                            Case "comment ' ->' '"

                                FormelVorhanden = "X"
                                FormelArtME(0) = FormelArtME(0) + 1
                                FormelArtME(FormelArtME(0)) = "Comment"
                                zeichenfolge = 15
                                posHochkomma = InStr(zeichenfolge + 1, Zeile, "'")
                                FormelTextME(FormelArtME(0)) = TextFilter(Trim(Mid$(Zeile, zeichenfolge + 1, posHochkomma - zeichenfolge - 1)))
                            Case Else

                        End Select
                        Select Case LCase(Trim(Zeile))
                            ' A "result:" line closes the parameters section, so no formulas are
                            ' taken until another "omparameters" line.
                            Case "result:"
                                COMP = ""
                        End Select
                    End If
                    Select Case LCase(Left(Zeile, 9))
                        ' "location:" enables the vector/normvector reading and stops matrix rows.
                        ' "cache:" stops both. "matrix:" enables matrix rows only.
                        Case "location:"
                            useMatrix = False
                            nachLimitMatrix = True
                    End Select
                    Select Case LCase(Left(Zeile, 6))
                        Case "cache:"
                            useMatrix = False
                            nachLimitMatrix = False
                    End Select
                    Select Case LCase(Left(Zeile, 7))
                        Case "matrix:"
                            useMatrix = True
                            nachLimitMatrix = False
                    End Select
                    Select Case LCase(Zeile)
                        Case "technology ' ->'"
                            ' The value sits on the next line. Advancing z here consumes that
                            ' line, so the outer loop does not process it again. This assumes a
                            ' following element exists.
                            z = z + 1
                            Zeile = Trim((Insp_ConstructedGeo(z).Text).Replace("#", "").Replace(")", ""))
                            Geometry.Technology = Zeile
                    End Select


                    If LOAD_ = "OK" Then
                        Select Case LCase(Left(Zeile, 18))
                            ' The 18-character prefix ends with an apostrophe, and the value runs
                            ' to the next apostrophe. Example: "referencesystem: 'Base'" gives
                            ' "Base".
                            Case "referencesystem: '"
                                zeichenfolge = 18
                                posHochkomma = InStr(zeichenfolge + 1, Zeile, "'")
                                Geometry.BezugsSystem = Trim$(Mid$(Zeile, zeichenfolge + 1, posHochkomma - zeichenfolge - 1))
                        End Select
                        If nachLimitMatrix Then
                            Select Case LCase(Zeile)
                                Case "vector:"
                                    ' Exactly the next five lines are consumed, whatever they
                                    ' hold. Only lines starting "x:", "y:" or "z:" are used, from
                                    ' character 4 on. Example: "x: 1.5)" gives "1.5)", and the
                                    ' trailing ")" is removed after the loop.
                                    For zeilenZaehler As Integer = 1 To 5
                                        z = z + 1
                                        Zeile = Trim((Insp_ConstructedGeo(z).Text).Replace("#", ""))
                                        If LCase(Left(Zeile, 2)) = "x:" Then
                                            Geometry.X = Trim(Mid(Zeile, 4, Len(Zeile) - 3))
                                        End If
                                        If LCase(Left(Zeile, 2)) = "y:" Then
                                            Geometry.Y = Trim(Mid(Zeile, 4, Len(Zeile) - 3))
                                        End If
                                        If LCase(Left(Zeile, 2)) = "z:" Then
                                            Geometry.Z = Trim(Mid(Zeile, 4, Len(Zeile) - 3))
                                        End If
                                    Next
                                Case "normvector:"
                                    ' Same five-line read as for vector, but into
                                    ' ElementVektor_X/Y/Z. A projecteddirectionvector line among
                                    ' them records its Ebene in projectionLayer.
                                    For zeilenZaehler As Integer = 1 To 5
                                        z = z + 1
                                        Zeile = Trim((Insp_ConstructedGeo(z).Text).Replace("#", ""))
                                        Select Case LCase(Zeile)
                                            Case "projecteddirectionvector"
                                                projectionLayer = Insp_ConstructedGeo(z).Ebene
                                        End Select
                                        If LCase(Left(Zeile, 2)) = "x:" Then
                                            ElementVektor_X = Trim(Mid(Zeile, 4, Len(Zeile) - 3))
                                            Geometry.ElementVektor_X = Trim(Mid(Zeile, 4, Len(Zeile) - 3))
                                            If projectionLayer > 0 Then
                                                ' The projected copy starts at character 3 without
                                                ' Trim, and commas become dots. Example: "x: 1,5)"
                                                ' gives " 1.5". The ElementVektor values keep the
                                                ' raw text, commas included.
                                                Geometry.ProjectedDirectionVector.x = Mid(Zeile, 3).Replace(",", ".").Replace(")", "")
                                            End If
                                        End If
                                        If LCase(Left(Zeile, 2)) = "y:" Then
                                            ElementVektor_Y = Trim(Mid(Zeile, 4, Len(Zeile) - 3))
                                            Geometry.ElementVektor_Y = Trim(Mid(Zeile, 4, Len(Zeile) - 3))
                                            If projectionLayer > 0 Then
                                                Geometry.ProjectedDirectionVector.y = Mid(Zeile, 3).Replace(",", ".").Replace(")", "")
                                            End If
                                        End If
                                        If LCase(Left(Zeile, 2)) = "z:" Then
                                            ElementVektor_Z = Trim(Mid(Zeile, 4, Len(Zeile) - 3))
                                            Geometry.ElementVektor_Z = Trim(Mid(Zeile, 4, Len(Zeile) - 3))
                                            If projectionLayer > 0 Then
                                                Geometry.ProjectedDirectionVector.z = Mid(Zeile, 3).Replace(",", ".").Replace(")", "")
                                            End If
                                        End If
                                    Next
                            End Select
                            ' projectionLayer stays set across the following lines until a line
                            ' sits at a shallower Ebene, so a referenceaxis line nested under it
                            ' is also captured.
                            If projectionLayer > 0 Then
                                If LCase(Left(Zeile, 14)) = "referenceaxis:" Then
                                    Geometry.ProjectedDirectionVector.referenceAxis = Mid(Zeile, 15).Replace(",", ".").Replace(")", "")
                                End If
                                If Insp_ConstructedGeo(z).Ebene < projectionLayer Then projectionLayer = -1
                            End If
                        End If
                        If useMatrix Then
                            ' Zaehler counts array rows across the whole block and is not reset
                            ' when "matrix:" appears again. Row 1 fills VectorX2, row 2 VectorY2,
                            ' row 3 VectorZ2; after that useMatrix is turned off.
                            If LCase(Left(Zeile, 5)) = "array" And Len(Zeile) > 10 Then
                                ' The value is the text between the 5-character "array" prefix and
                                ' the first ")". Example: "array 1 0 0)" has posKlammer = 12 and
                                ' gives "1 0 0". Without ")" the value runs to the end of the
                                ' line.
                                posKlammer = InStr(Zeile, ")")
                                Select Case Zaehler
                                    Case 0
                                        Zaehler = 1

                                        If posKlammer > 0 Then
                                            Geometry.VectorX2 = Trim(Mid(Zeile, 6, posKlammer - 6))
                                        Else
                                            Geometry.VectorX2 = Trim(Mid(Zeile, 6, Len(Zeile) - 5))
                                        End If

                                    Case 1
                                        Zaehler = 2

                                        If posKlammer > 0 Then

                                            Geometry.VectorY2 = Trim(Mid(Zeile, 6, posKlammer - 6))
                                        Else
                                            Geometry.VectorY2 = Trim(Mid(Zeile, 6, Len(Zeile) - 5))
                                        End If

                                    Case 2
                                        Zaehler = 3

                                        If posKlammer > 0 Then
                                            Geometry.VectorZ2 = Trim(Mid(Zeile, 6, posKlammer - 6))
                                        Else
                                            Geometry.VectorZ2 = Trim(Mid(Zeile, 6, Len(Zeile) - 5))
                                        End If
                                        useMatrix = False
                                    Case Else
                                        ' höhere Dimensionen kommen nicht vor, darum reicht Z
                                End Select
                            End If
                        End If

                        Select Case LCase(Left(Zeile, 6))
                            Case "limit:"
                                ' A bare "limit:" is followed by a nested boundary object. Any
                                ' other "limit:" line carries a tolerance value on the same line.
                                If Len(Trim(Zeile)) = 6 Then
                                    'Grenzobjekt
                                    With Insp_ConstructedGeo(z + 1)
                                        'Protokollzeile mit Geometriedaten suchen
                                        For zeilenZaehler As Integer = 1 To 10
                                            'z. Bsp. (geom:point (2.53 3.14 0.596))
                                            z = z + 1
                                            ' Up to ten following lines are consumed while
                                            ' searching, and z advances past them.
                                            Zeile = Trim((Insp_ConstructedGeo(z).Text).Replace("#", ""))
                                            Select Case LCase(Left(Zeile, 5))
                                                Case "point"
                                                    ' Removing ")" and splitting on single spaces turns
                                                    ' "point 2.53 3.14 0.596))" into point, 2.53, 3.14,
                                                    ' 0.596. LEN1 becomes 2.53 and LEN2 becomes 3.14.
                                                    ' Repeated spaces would produce empty items.
                                                    Dim DummyArraye = Zeile.Replace(")", "").Split(" ")
                                                    If DummyArraye.Count < 3 Then Exit For
                                                    Geometry.LEN1 = DummyArraye(1)
                                                    Geometry.LEN2 = DummyArraye(2)
                                                    Exit For
                                                Case Else
                                                    ' Stops once the search reaches a line at or above
                                                    ' the header's level, that is, outside the block.
                                                    If Insp_ConstructedGeo(z).Ebene <= k Then Exit For
                                            End Select
                                        Next
                                    End With
                                Else
                                    'Toleranzgrenzen
                                    Geometry.LEN = Trim(Str$(Val(Right(Zeile, Len(Zeile) - 6)))).Replace(",", ".")
                                End If
                        End Select
                    End If

                    Select Case LCase(Left(Zeile, 7))
                        Case "radius:"
                            ' These radius and reference-axis lines are read anywhere in the
                            ' block, not only in geolocation. Mid with Len - 8 drops the last
                            ' character. Example: "radius: 2.5)" gives "2.5", and Wandlewert
                            ' receives 5 with 5 as its second argument.
                            Geometry.Radius2 = Trim(Mid(Zeile, 8, Len(Zeile) - 8))
                            Geometry.Diameter2 = (Wandlewert(Val(Trim(Mid(Zeile, 8, Len(Zeile) - 8))) * 2, 5))
                    End Select
                    Select Case LCase(Left(Zeile, 14))
                        Case "referenceaxis:"
                            ' Drops the last character as well. Example: "referenceaxis: x)" gives
                            ' "x" in both RaumAchse and RefAchse.
                            Geometry.RaumAchse = Trim(Mid(Zeile, 15, Len(Zeile) - 15))
                            Geometry.RefAchse = Trim(Mid(Zeile, 15, Len(Zeile) - 15))
                    End Select
                Next z
            End If
            ' If no third matrix row was found, VectorZ2 is built from the normvector components
            ' joined by spaces. Those components may come from an earlier call when this block had
            ' no normvector.
            If Trim(Geometry.VectorZ2) = "" And Trim(MMNR_) <> "" Then
                Geometry.VectorZ2 = ElementVektor_X & " " & ElementVektor_Y & " " & ElementVektor_Z
            End If
            ' The ")" is stripped before the "d", so "1.5d)" becomes "1.5d" and then "1.5". Only
            ' one of each is removed, and an empty value is left unchanged.
            Select Case LCase(Right(Geometry.X, 1))
                Case ")"
                    Geometry.X = Left(Geometry.X, Len(Geometry.X) - 1)
            End Select
            Select Case LCase(Right(Geometry.X, 1))
                Case "d"
                    Geometry.X = Left(Geometry.X, Len(Geometry.X) - 1)
            End Select
            Select Case LCase(Right(Geometry.Y, 1))
                Case ")"
                    Geometry.Y = Left(Geometry.Y, Len(Geometry.Y) - 1)
            End Select
            Select Case LCase(Right(Geometry.Y, 1))
                Case "d"
                    Geometry.Y = Left(Geometry.Y, Len(Geometry.Y) - 1)
            End Select
            Select Case LCase(Right(Geometry.Z, 1))
                Case ")"
                    Geometry.Z = Left(Geometry.Z, Len(Geometry.Z) - 1)
            End Select
            Select Case LCase(Right(Geometry.Z, 1))
                Case "d"
                    Geometry.Z = Left(Geometry.Z, Len(Geometry.Z) - 1)
            End Select
            Select Case LCase(Right(Geometry.Diameter2, 1))
                Case ")"
                    Geometry.Diameter2 = Left(Geometry.Diameter2, Len(Geometry.Diameter2) - 1)
            End Select
            Select Case LCase(Right(Geometry.Diameter2, 1))
                Case "d"
                    Geometry.Diameter2 = Left(Geometry.Diameter2, Len(Geometry.Diameter2) - 1)
            End Select
            Select Case LCase(Right(Geometry.Radius2, 1))
                Case ")"
                    Geometry.Radius2 = Left(Geometry.Radius2, Len(Geometry.Radius2) - 1)
            End Select
            Select Case LCase(Right(Geometry.Radius2, 1))
                Case "d"
                    Geometry.Radius2 = Left(Geometry.Radius2, Len(Geometry.Radius2) - 1)
            End Select

            ' The result is always empty; callers get the parsed data only through Geometry and
            ' the formula arrays.
            SucheRefdaten = ""

        Catch ex As Exception

            ' The error count and log entry are the only signal of failure. Values parsed before
            ' the exception stay in Geometry.
            FatalErrors += 1
            Logfile("", vbCrLf & "SucheRefDaten:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try

    End Function
End Class
