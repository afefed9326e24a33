' Builds XML text for one measurement record by appending lines to the shared XML_String builder.
' One method writes a complete pmi element for a profile-of-a-line tolerance, and the other writes
' an optional loop element. Values come from the PM_Data argument and from shared state:
' DataMapping fills Mapping, Lese_Formeln fills the Formel_Art, Formel_Wert and Formel_Text lists,
' and Read_LoopData fills Loop_. Both methods catch every exception, add one to FatalErrors and
' log it. Lines already appended stay in the builder.
Option Explicit On
Imports System.Text

Partial Public Class Calibrator

    ''' <summary>
    ''' Writes a pmi element keyed by the record's MMID. The Type argument is not read here. The
    ''' fdtkind comes from the type of the referenced element, and the nominal value and tolerances
    ''' may be replaced by formula results before being written.
    ''' </summary>
    Private Sub Write_PMI_Profile_ProfileOfALine(ByVal PM_Data_ As PM_Data, ByVal Type As String)
        Try
            Dim LowerTolValue As String
            Dim NominalValue As String
            Dim UpperTolValue As String
            Dim ActualValue As String
            Dim UnequalValue As String = ""

            Dim Type_ As String

            XML_String.AppendLine(Tab_(2) & "<pmi uid=" & _quoteMark & Trim(PM_Data_.MMID) & _quoteMark & ">")
            ' The reference element is found through the MMID's RefMMNR. The lookup's type name is
            ' lower-cased so that the point check below does not depend on case.
            Type_ = LCase(MeasureElements(Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR)).Typ)
            ' A referenced "point" or "spacepoint" forces the fdtkind to point_profile. Any other
            ' type maps the record's own tolerance kind. The next line writes
            ' Mapping.dimensiontype as it stands after this call.
            If Type_ = "point" OrElse Type_ = "spacepoint" Then DataMapping("fdtkind", "point_profile") Else DataMapping("fdtkind", PM_Data_.TolArt_OM)
            XML_String.AppendLine(Tab_(3) & "<fdtkind>" & Mapping.fdtkind & "</fdtkind>")
            XML_String.AppendLine(Tab_(3) & "<dimensiontype>" & Mapping.dimensiontype & "</dimensiontype>")
            LowerTolValue = Trim(PM_Data_.TolU)
            UpperTolValue = Trim(PM_Data_.TolO)

            ' Note that we have 2 fields for LowerTolerance and UpperTolerance
            ' We always map the first one and ignore the second one
            Dim LowerTolValue2 As String = Trim(PM_Data_.TolU_2)
            Dim UpperTolValue2 As String = Trim(PM_Data_.TolO_2)

            NominalValue = Trim(PM_Data_.SollWert)
            ActualValue = ""

            ' The literal "formel" in any of the three values marks formula-driven data. Only then
            ' are formulas read for this MMID, and each matching kind overwrites both the value
            ' and its formula text.
            If LCase(LowerTolValue) = "formel" Or LCase(UpperTolValue) = "formel" Or LCase(NominalValue) = "formel" Then
                ' We have a formula
                Lese_Formeln(Trim(PM_Data_.MMID))
                For i As Integer = 0 To Formel_Art.Count - 1
                    Select Case Trim(LCase(Formel_Art(i)))
                        Case "lowertol"
                            LowerTolValue = Formel_Wert(i)
                            Formula.LowerTol = Formel_Text(i)
                        Case "uppertol"
                            UpperTolValue = Formel_Wert(i)
                            Formula.UpperTol = Formel_Text(i)
                        Case "nominal"
                            NominalValue = Formel_Wert(i)
                            Formula.Nominal = Formel_Text(i)
                        Case "actual"
                            ActualValue = Formel_Wert(i)
                            Formula.Actual = Formel_Text(i)
                    End Select
                Next i

                ' If the formula list supplied no nominal or actual value, the "formel" marker
                ' would remain. Those two values fall back to "0.000" so that FormatVal gets a
                ' number.
                If Trim(LCase(NominalValue)) = "formel" Then NominalValue = "0.000"
                If Trim(LCase(ActualValue)) = "formel" Then ActualValue = "0.000"
            End If

            ' Mapping.ToleranceZone is refreshed only for a non-blank zone. The tolerancezone
            ' element further down is guarded by the same test, so it never writes a value that
            ' was not set for this record.
            If Trim(PM_Data_.ToleranceZone) <> "" Then
                DataMapping("tolerancezone", PM_Data_.ToleranceZone)
            End If

            ' Selects the unequalvalue from the zone. An empty result suppresses the element. For
            ' example, insideright uses the upper tolerance, while outsideright and inside write a
            ' formatted "0".
            Select Case LCase(PM_Data_.ToleranceZone)
                Case "normal"
                    UnequalValue = ""
                Case "unequal"
                    If LCase(PM_Data_.IO) = "false" Then
                        ' Val always reads a period as the decimal separator. ToString may produce
                        ' a comma, so it is swapped back. Example: upper 0.5 and lower -0.2 give
                        ' 0.7, which becomes "0.7" before FormatVal.
                        Dim Unequal_Value As String = (Val(UpperTolValue) - Val(LowerTolValue)).ToString.Replace(",", ".")
                        UnequalValue = FormatVal(Unequal_Value)
                    Else
                        UnequalValue = FormatVal(LowerTolValue)
                    End If
                Case "insideright"
                    UnequalValue = FormatVal(UpperTolValue)
                Case "outsideright"
                    UnequalValue = FormatVal("0")
                Case "normalasme"
                    UnequalValue = ""
                Case "unequalasme"
                    If LCase(PM_Data_.IO) = "false" Then
                        Dim Unequal_Value As String = (Val(UpperTolValue) - Val(LowerTolValue)).ToString.Replace(",", ".")
                        UnequalValue = FormatVal(Unequal_Value)
                    Else
                        UnequalValue = FormatVal(LowerTolValue)
                    End If
                Case "inside"
                    UnequalValue = FormatVal("0")
                Case "outside"
                    UnequalValue = FormatVal(UpperTolValue)
                Case "fromcurve"
                    UnequalValue = ""
                Case "fromcurvesegmented"
                    UnequalValue = ""
            End Select

            ' now write
            ' =========
            If Trim(Mapping.Standard) <> "" Then XML_String.AppendLine(Tab_(3) & "<standard>" & Mapping.Standard & "</standard>")
            If Trim(PM_Data_.ToleranceZone) <> "" Then XML_String.AppendLine(Tab_(3) & "<tolerancezone>" & Mapping.ToleranceZone & "</tolerancezone>")
            If Trim(UnequalValue) <> "" Then XML_String.AppendLine(Tab_(3) & "<unequalvalue>" & UnequalValue & "</unequalvalue>")

            ' Write EvalType
            If Trim(PM_Data_.EvalType) <> "" Then XML_String.AppendLine(Tab_(3) & "<evaluationmethod>" & Trim(PM_Data_.EvalType) & "</evaluationmethod>")

            ' RefA takes precedence as the measured element. csys_me is written only when
            ' Suche_Bezug returns something non-blank for that element.
            If Trim(PM_Data_.RefA) <> "" Then
                XML_String.AppendLine(Tab_(3) & "<me>" & Trim(PM_Data_.RefA) & "</me>")
                Dim csys_me As String = Trim(Suche_Bezug(PM_Data_.RefA))
                If csys_me <> "" Then XML_String.AppendLine(Tab_(3) & "<csys_me>" & Trim(csys_me) & "</csys_me>")
            Else
                ' Used only when RefA is blank. The referenced MMNR of the record is used instead,
                ' and nothing is written if that is blank too.
                If Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR) <> "" Then
                    XML_String.AppendLine(Tab_(3) & "<me>" & Trim(SatzNr_PM(PM_Data_.MMID).RefMMNR) & "</me>")

                    ' ==================================================================================================
                    ' FDT 4.0 Schema V.1.02: <csys_me> is required but the value we are writing may not be that important
                    ' ==================================================================================================
                    Dim csys_me As String = Trim(Suche_Bezug(SatzNr_PM(PM_Data_.MMID).RefMMNR))
                    If csys_me <> "" Then XML_String.AppendLine(Tab_(3) & "<csys_me>" & Trim(csys_me) & "</csys_me>")

                End If
            End If


            ' Do write the datum info (if a datum is present)
            ' ===============================================
            Select Case Trim(LCase(PM_Data_.RefSystem))
                ' Only the exact value "norefsystem", after trimming and lower-casing, skips datum
                ' output. A blank RefSystem falls into Case Else.
                Case "norefsystem"
                    ' Do nothing if we do not have a datumsystem
                Case Else
                    ' ===============================================================================
                    ' A datumsystem is present. Now check if datum is present or only a base system
                    If Trim(PM_Data_.PrimaryFeatureInfo.Name) = "" Then
                        ' No primary datum is present, so we need to write the "Basissystem"

                        XML_String.AppendLine(Tab_(3) & "<primary_datum>")

                        ' FDT4: primary_datum.alignment / DatumBezug is mapped to primary_datum.alignment
                        DataMapping("alignment", "Basissystem")
                        ' With no primary feature name, a primary_datum holding only the mapped
                        ' "Basissystem" alignment is written, and secondary and tertiary data are
                        ' not written.
                        XML_String.AppendLine(Tab_(4) & "<alignment>" & Mapping.Alignment & "</alignment>")
                        XML_String.AppendLine(Tab_(3) & "</primary_datum>")

                    Else
                        ' ========
                        ' Write the "primary_datum" info for the primary datum
                        ' ========

                        ' Write the Primary datum information:
                        XML_Write_PrimarySecondaryTertiaryData("Primary", PM_Data_.PrimaryFeatureInfo)
                        ' All three datum slots are passed on whenever a primary name exists. The
                        ' secondary and tertiary infos are passed even if they are empty.
                        XML_Write_PrimarySecondaryTertiaryData("Secondary", PM_Data_.SecondaryFeatureInfo)
                        XML_Write_PrimarySecondaryTertiaryData("Tertiary", PM_Data_.TertiaryFeatureInfo)

                    End If
            End Select

            ' ========
            ' Write the actual data
            ' ========
            XML_String.AppendLine(Tab_(3) & "<value>" & FormatVal(NominalValue) & "</value>")
            If Trim(Formula.Nominal) <> "" Then XML_String.AppendLine(Tab_(3) & "<value_formula>" & Formula.Nominal & "</value_formula>")

            XML_String.AppendLine(Tab_(3) & "<tolerance>" & FormatVal(UpperTolValue) & "</tolerance>")
            If Trim(Formula.UpperTol) <> "" Then XML_String.AppendLine(Tab_(3) & "<tolerance_formula>" & Trim(Formula.UpperTol) & "</tolerance_formula>")
            ' ActualValue starts empty and is set only by an "actual" formula. Because of that,
            ' the actual element appears only in the formula case.
            If Trim(ActualValue) <> "" Then XML_String.AppendLine(Tab_(3) & "<actual>" & FormatVal(ActualValue) & "</actual>")

            ' ================================================
            ' =======  Write of XML increment finishes
            ' ================================================
            XML_String.AppendLine(Tab_(2) & "</pmi>")

        Catch ex As Exception
            ' Counting the failure in FatalErrors is the only signal to callers. The open pmi tag
            ' written earlier may be left without its closing tag.
            FatalErrors += 1
            Logfile("", vbCrLf & "Write_PMI_Pefile_ProfileOfALine:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a loop element indented like the pmi children. Read_LoopData loads Loop_ for the
    ''' MMID, and an empty Loop_.MMNR means no loop, so nothing is appended.
    ''' </summary>
    Private Sub Write_LoopData(ByVal PM_Data_ As PM_Data)
        Try
            ' Write loop data to PMI
            Read_LoopData(PM_Data_.MMID)
            If Loop_.MMNR <> "" Then
                XML_String.AppendLine(Tab_(3) & "<loop" & ">")
                ' Each loop child (start, end, step, bracket, break_condition) is written only
                ' when it is non-blank. Values are written untrimmed and unformatted.
                If Trim(Loop_.Start) <> "" Then
                    XML_String.AppendLine(Tab_(4) & "<start>" & Loop_.Start & "</start>")
                End If
                If Trim(Loop_.End_) <> "" Then
                    XML_String.AppendLine(Tab_(4) & "<end>" & Loop_.End_ & "</end>")
                End If
                If Trim(Loop_.Step_) <> "" Then
                    XML_String.AppendLine(Tab_(4) & "<step>" & Loop_.Step_ & "</step>")
                End If
                If Trim(Loop_.Bracket) <> "" Then
                    XML_String.AppendLine(Tab_(4) & "<bracket>" & Loop_.Bracket & "</bracket>")
                End If
                If Trim(Loop_.BreakCondition) <> "" Then
                    XML_String.AppendLine(Tab_(4) & "<break_condition>" & Loop_.BreakCondition & "</break_condition>")
                End If
                XML_String.AppendLine(Tab_(3) & "</loop" & ">")
            End If

        Catch ex As Exception
            ' As with the pmi writer, a failure is counted and logged, and any loop lines already
            ' appended remain.
            FatalErrors += 1
            Logfile("", vbCrLf & "Write_LoopData:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
    End Sub

End Class
