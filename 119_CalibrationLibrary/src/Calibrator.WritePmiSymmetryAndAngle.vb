' Writes XML `<pmi>` elements into the shared XML_String builder for two kinds of characteristic.
' A symmetry distance gets only an opening and closing tag. A projected angle gets its kind,
' tolerance zone, main and secondary axis, reference systems, element reference, and nominal,
' tolerance and actual values. For the projected angle, data flows from the PM_Data record through
' SatzNr_PM (keyed by MMID) to the referenced element in MeasureElements, whose type and direction
' vector decide the axes. Mapping and Formula are shared fields: each must be filled by
' DataMapping or the formula loop before it is appended. Both methods swallow exceptions into
' FatalErrors and the log, so a failing record can leave an unclosed `<pmi>` in the output.
Option Strict Off
Option Explicit On

Partial Public Class Calibrator

    ''' <summary>
    ''' Type_ changes nothing in the output: every call writes just an opening tag whose uid is the
    ''' trimmed MMID, then the closing tag.
    ''' </summary>
    Private Overloads Sub Write_PMI_SymmetryDistance(PM_Data_ As PM_Data, Type_ As String)
        Try
            ' t_Anf holds the double-quote character that wraps the uid attribute value.
            Dim t_Anf As String = Chr(34)
            Select Case LCase(Type_)
                Case "2points"
                Case "2planes"
            End Select

            XML_String.AppendLine(Tab_(2) & "<pmi uid=" & t_Anf & Trim(PM_Data_.MMID) & t_Anf & ">")

            XML_String.AppendLine(Tab_(2) & "</pmi>")
        Catch ex As Exception
            ' The error is counted and logged under the method name but not rethrown, so the
            ' caller continues with the next record.
            FatalErrors += 1

            Logfile("", vbCrLf & "Write_PMI_SymmetryDistance:" & vbCrLf &
                    ex.Message & vbCrLf &
                    ex.StackTrace & vbCrLf)
        End Try
    End Sub
    ''' <summary>
    ''' Type picks both the DataMapping key for fdtkind and which perpendicular axis becomes
    ''' secondaryaxis: "proj. angle 1" takes secrefaxis and "proj. angle 2" takes thirdaxis.
    ''' </summary>
    Private Overloads Sub Write_PMI_ProjectedAngle(PM_Data_ As PM_Data, Type As String)
        Try
            Dim csys As String = ""

            ' The reference system is only emitted when both BezugsSystem and RefB are non-blank;
            ' if either is blank, no `<csys>` tag is written.
            If Trim(PM_Data_.BezugsSystem) <> "" And Trim(PM_Data_.RefB) <> "" Then
                csys = Trim(PM_Data_.BezugsSystem)
            End If

            XML_String.AppendLine(Tab_(2) & "<pmi uid=" & _quoteMark & Trim(PM_Data_.MMID) & _quoteMark & ">")

            ' =======================================================================
            DataMapping("fdtkind", Type)

            ' DataMapping("fdtkind", Type) must run first, because it fills the Mapping fields
            ' read here and on the next line.
            XML_String.AppendLine(Tab_(3) & "<fdtkind>" & Mapping.fdtkind & "</fdtkind>")
            XML_String.AppendLine(Tab_(3) & "<dimensiontype>" & Mapping.dimensiontype & "</dimensiontype>")

            If Trim(PM_Data_.ToleranceZone) <> "" Then
                ' DataMapping runs again with the tolerancezone key, so Mapping.ToleranceZone is
                ' current before it is appended.
                DataMapping("tolerancezone", PM_Data_.ToleranceZone)
                XML_String.AppendLine(Tab_(3) & "<tolerancezone>" & Mapping.ToleranceZone & "</tolerancezone>")
            End If

            If Trim(PM_Data_.EvalType) <> "" Then
                XML_String.AppendLine(Tab_(3) & "<evaluationmethod>" & Trim(PM_Data_.EvalType) & "</evaluationmethod>")
            End If
            ' =======================================================================

            Dim refaxis As String = "" ' Wert: x, -x, y, -y, z, -z
            Dim secrefaxis As String = "" ' Wert: x, -x, y, -y, z, -z
            Dim refaxis_MV As String = "" ' ME-Vektor, welcher die Hauptachse darstellt
            Dim thirdaxis As String = "" ' Wert: x, -x, y, -y, z, -z

            Dim V_Achse As String() ' ME-Vektor, welcher die Hauptachse darstellt
            ' V_Achse_Max starts at -1, so the x component always wins the first test, even at
            ' zero, and refaxis_MV is always set once three parts exist. An all-zero vector
            ' therefore yields "-x".
            Dim V_Achse_Max As Double = -1
            ' Line elements take their direction from VectorX2, all others from VectorZ2. The text is split
            ' on single spaces, and fewer than three parts make V_Achse(2) throw into the catch.
            If LCase(MeasureElements(Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR)).Typ) = "line" Then
                V_Achse = (MeasureElements(Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR)).VectorX2).Split(CChar(" "))

            Else
                V_Achse = (MeasureElements(Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR)).VectorZ2).Split(CChar(" "))
            End If
            ' Hauptachse suchen
            If Math.Abs(Val(V_Achse(0))) > V_Achse_Max Then
                V_Achse_Max = Math.Abs(Val(V_Achse(0)))
                If Val(V_Achse(0)) > 0 Then
                    refaxis_MV = "x"
                Else
                    refaxis_MV = "-x"
                End If
            End If
            ' Hauptachse suchen
            If Math.Abs(Val(V_Achse(1))) > V_Achse_Max Then
                V_Achse_Max = Math.Abs(Val(V_Achse(1)))
                If Val(V_Achse(1)) > 0 Then
                    refaxis_MV = "y"
                Else
                    refaxis_MV = "-y"
                End If
            End If
            ' Hauptachse suchen
            If Math.Abs(Val(V_Achse(2))) > V_Achse_Max Then
                V_Achse_Max = Math.Abs(Val(V_Achse(2)))
                If Val(V_Achse(2)) > 0 Then
                    refaxis_MV = "z"
                Else
                    refaxis_MV = "-z"
                End If
            End If

            ' Line and line2d elements, and records without RefA, always use the vector-derived
            ' axis. Otherwise the signed RefAchse code of the RefA element (1..3 for x..z)
            ' decides. Or does not short-circuit, so the RefA lookup runs for lines too and a
            ' missing key throws.
            If Trim(PM_Data_.RefA) = "" OrElse ((Trim(MeasureElements(Trim(PM_Data_.RefA)).RefAchse) = "" Or LCase(MeasureElements(Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR)).Typ) = "line") Or (LCase(MeasureElements(Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR)).Typ) = "line2d")) Then
                refaxis = refaxis_MV
            Else
                ' A RefAchse value outside ±1..±3 matches no case and leaves refaxis empty. The
                ' axis table below then also leaves both other axes empty, and spaceaxis is
                ' written blank.
                Select Case Trim(MeasureElements(Trim(PM_Data_.RefA)).RefAchse)
                    Case "1"
                        refaxis = "x"
                    Case "-1"
                        refaxis = "-x"
                    Case "2"
                        refaxis = "y"
                    Case "-2"
                        refaxis = "-y"
                    Case "3"
                        refaxis = "z"
                    Case "-3"
                        refaxis = "-z"
                End Select
            End If

            ' Each main axis is mapped to the two remaining axes. Positive axes follow the cyclic
            ' order x→y→z; negative axes swap the pair, for example z gives x then y, while -z
            ' gives y then x.
            Select Case LCase(refaxis)
                Case "x"
                    secrefaxis = "y"
                    thirdaxis = "z"
                Case "-x"
                    secrefaxis = "z"
                    thirdaxis = "y"
                Case "y"
                    secrefaxis = "z"
                    thirdaxis = "x"
                Case "-y"
                    secrefaxis = "x"
                    thirdaxis = "z"
                Case "z"
                    secrefaxis = "x"
                    thirdaxis = "y"
                Case "-z"
                    secrefaxis = "y"
                    thirdaxis = "x"
            End Select

            XML_String.AppendLine(Tab_(3) & "<spaceaxis>" & refaxis & "</spaceaxis>")

            ' Any other Type writes no secondaryaxis element.
            Select Case LCase(Type)
                Case "proj. angle 1"
                    XML_String.AppendLine(Tab_(3) & "<secondaryaxis>" & secrefaxis & "</secondaryaxis>")
                Case "proj. angle 2"
                    XML_String.AppendLine(Tab_(3) & "<secondaryaxis>" & thirdaxis & "</secondaryaxis>")
            End Select

            If Trim(csys) <> "" Then
                XML_String.AppendLine(Tab_(3) & "<csys>" & csys & "</csys>")
            End If


            ' The `<me>` reference is RefA when one is given, otherwise the record's RefMMNR.
            ' csys_me comes from Suche_Bezug on that same element.
            If Trim(PM_Data_.RefA) <> "" Then
                XML_String.AppendLine(Tab_(3) & "<me>" & Trim(PM_Data_.RefA) & "</me>")

                Dim csys_me As String = Trim(Suche_Bezug(PM_Data_.RefA))
                If csys_me <> "" Then
                    XML_String.AppendLine(Tab_(3) & "<csys_me>" & Trim(csys_me) & "</csys_me>")
                End If
            Else
                If Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR) <> "" Then
                    XML_String.AppendLine(Tab_(3) & "<me>" & Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR) & "</me>")
                End If

                ' Unlike the `<me>` tag, Suche_Bezug is called here even when RefMMNR is blank.
                Dim csys_me As String = Trim(Suche_Bezug(SatzNr_PM(PM_Data_.MMID).RefMMNR))
                If csys_me <> "" Then
                    XML_String.AppendLine(Tab_(3) & "<csys_me>" & Trim(csys_me) & "</csys_me>")
                End If
            End If
            ' ----------------------------

            Dim TolU = Trim(PM_Data_.TolU)
            Dim TolO = Trim(PM_Data_.TolO)
            Dim Soll = Trim(PM_Data_.SollWert)
            Dim ActValue = ""

            ' The literal "formel" in any of the three values triggers Lese_Formeln for this MMID.
            ' That call fills the parallel lists Formel_Art, Formel_Wert and Formel_Text. Each
            ' recognised kind replaces the matching value and stores its text in Formula;
            ' unrecognised kinds are skipped.
            If LCase(TolU) = "formel" Or LCase(TolO) = "formel" Or LCase(Soll) = "formel" Then
                Lese_Formeln(Trim(PM_Data_.MMID))
                For i As Integer = 0 To Formel_Art.Count - 1
                    Select Case Trim(LCase(Formel_Art(i)))
                        Case "lowertol"
                            TolU = Formel_Wert(i)
                            Formula.LowerTol = Formel_Text(i)
                        Case "uppertol"
                            TolO = Formel_Wert(i)
                            Formula.UpperTol = Formel_Text(i)
                        Case "nominal"
                            Soll = Formel_Wert(i)
                            Formula.Nominal = Formel_Text(i)
                        Case "actual"
                            ActValue = Formel_Wert(i)
                            Formula.Actual = Formel_Text(i)
                    End Select
                Next i

                ' Soll keeps the placeholder when no nominal row replaced it, so it falls back to
                ' "0.000". ActValue starts empty and only reaches this check if a loaded value
                ' itself reads "formel".
                If Trim(LCase(Soll)) = "formel" Then Soll = "0.000"
                If Trim(LCase(ActValue)) = "formel" Then ActValue = "0.000"
            End If

            ' Each value passes through WinkelAusBogenMass with 10, then any comma is replaced by
            ' a dot so the XML always uses a dot as decimal separator.
            XML_String.AppendLine(Tab_(3) & "<value>" & WinkelAusBogenMass(Soll, 10).Replace(",", ".") & "</value>")
            If Trim(Formula.Nominal) <> "" Then XML_String.AppendLine(Tab_(3) & "<value_formula>" & Formula.Nominal & "</value_formula>")

            ' Quality "minmaxdimension" (any case) writes the tolerances as specification limits;
            ' every other value writes uppertol/lowertol. Both branches write the upper value
            ' before the lower one, each followed by its formula text if present.
            Select Case LCase(PM_Data_.Quality)
                Case "minmaxdimension"
                    XML_String.AppendLine(Tab_(3) & "<upper_specification_limit>" & WinkelAusBogenMass(TolO, 10).Replace(",", ".") & "</upper_specification_limit>")
                    If Trim(Formula.UpperTol) <> "" Then XML_String.AppendLine(Tab_(3) & "<upper_specification_limit_formula>" & Formula.UpperTol & "</upper_specification_limit_formula>")

                    XML_String.AppendLine(Tab_(3) & "<lower_specification_limit>" & WinkelAusBogenMass(TolU, 10).Replace(",", ".") & "</lower_specification_limit>")
                    If Trim(Formula.LowerTol) <> "" Then XML_String.AppendLine(Tab_(3) & "<lower_specification_limit_formula>" & Formula.LowerTol & "</lower_specification_limit_formula>")

                Case Else
                    XML_String.AppendLine(Tab_(3) & "<uppertol>" & WinkelAusBogenMass(TolO, 10).Replace(",", ".") & "</uppertol>")
                    If Trim(Formula.UpperTol) <> "" Then XML_String.AppendLine(Tab_(3) & "<uppertol_formula>" & Formula.UpperTol & "</uppertol_formula>")

                    XML_String.AppendLine(Tab_(3) & "<lowertol>" & WinkelAusBogenMass(TolU, 10).Replace(",", ".") & "</lowertol>")
                    If Trim(Formula.LowerTol) <> "" Then XML_String.AppendLine(Tab_(3) & "<lowertol_formula>" & Formula.LowerTol & "</lowertol_formula>")
            End Select


            ' ActValue is only filled by an "actual" formula row, so `<actual>` appears only on
            ' the formula path.
            If Trim(ActValue) <> "" Then XML_String.AppendLine(Tab_(3) & "<actual>" & WinkelAusBogenMass(ActValue, 10).Replace(",", ".") & "</actual>")
            If Trim(Formula.Actual) <> "" Then XML_String.AppendLine(Tab_(3) & "<actual_formula>" & Formula.Actual & "</actual_formula>")
            ' ----------------------------

            XML_String.AppendLine(Tab_(2) & "</pmi>")
        Catch ex As Exception
            ' As in the symmetry method, the failure is counted and logged without rethrowing.
            FatalErrors += 1

            Logfile("", vbCrLf & "Write_PMI_ProjectedAngle:" & vbCrLf &
                    ex.Message & vbCrLf &
                    ex.StackTrace & vbCrLf)
        End Try
    End Sub

End Class
