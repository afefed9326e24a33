' Helpers that turn measurement-program text into values the calibrator needs: a quoted value, the
' main axis of a direction vector, numbered pattern feature names, a token count, a set of three
' axis vectors, and mapped target terms. CalculateSpaceAxis does the core work, and both
' pattern-axis functions pass vector strings to it. One picks which of the X, Y or Z vector
' strings fits a pattern type. The other compares each axis of an alignment, read from
' SucheKSIstdaten_, with a given pattern axis. DefinePatternFeatureNames rebuilds the shared
' PatternFeatureNames list, and DataMapping writes into the shared Mapping object. Each routine
' catches its own exceptions, raises FatalErrors or, in DataMapping, Warnings, logs the error and
' returns its default.
Imports VB = Microsoft.VisualBasic
Partial Public Class Calibrator
#Disable Warning IDE1006 ' Naming Styles
#Enable Warning IDE1006 ' Naming Styles
    ''' <summary>
    ''' Returns the text between the first two single quotes after every '#' is removed and the line
    ''' is trimmed. For "#name = 'abc'" the line becomes "name = 'abc'", x1 = 8 and x2 = 12, so Mid
    ''' takes 3 characters from position 9 and gives "abc". With no quotes, or only one, x2 is 0 and
    ''' the result stays "".
    ''' </summary>
    Private Function ReadValue(InText As String) As String
        ReadValue = ""
        Dim line As String = Trim(InText.Replace("#", ""))
        Dim x1 As Integer = InStr(line, "'", CompareMethod.Binary)
        Dim x2 As Integer = InStr(x1 + 1, line, "'", CompareMethod.Binary)
        If x2 > x1 Then
            ReadValue = Mid(line, x1 + 1, x2 - x1 - 1)
        End If
        Return ReadValue
    End Function
    ''' <summary>
    ''' Every feature other than a circle or cylinder, and every pattern type not listed, keeps the
    ''' Z vector string. The axis returned is therefore "Z" unless the Z vector itself points
    ''' elsewhere.
    ''' </summary>
    Private Function CalculateSpaceAxisForPattern(X_Vectoren As String, Y_Vectoren As String, Z_Vectoren As String, PatternType As String, FeatureType As String) As String
        CalculateSpaceAxisForPattern = "Z"
        Dim SelectedVectoren As String = Z_Vectoren
        Try
            Select Case Trim(LCase(FeatureType))
                Case "circle", "cylinder"
                    ' PatternType is lowercased but not trimmed, so surrounding spaces make it
                    ' match no case and the Z vector string is kept.
                    Select Case LCase(PatternType)
                        Case "rotation"
                            SelectedVectoren = Z_Vectoren
                        ' Only "rotation" uses the Z vector; all four linear, offset and list
                        ' pattern types measure along the X vector.
                        Case "1dlinear"
                            SelectedVectoren = X_Vectoren
                        Case "2dlinear"
                            SelectedVectoren = X_Vectoren
                        Case "versatzpolar"
                            SelectedVectoren = X_Vectoren
                        Case "positionsliste"
                            SelectedVectoren = X_Vectoren
                    End Select
            End Select
            CalculateSpaceAxisForPattern = CalculateSpaceAxis(SelectedVectoren)
        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbCrLf & "CalculateSpaceAxisForPattern:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
        Return CalculateSpaceAxisForPattern
    End Function
    ''' <summary>
    ''' Returns which axis of the named alignment ("X", "Y" or "Z") has the same signed main
    ''' direction as PatternAxis. The result is "Z" when no axis matches.
    ''' </summary>
    Private Function CalculateSpaceAxisForPatternFromAlignment(PatternAxis As String, Alignment_Name As String, PatternType As String, FeatuteType As String) As String
        CalculateSpaceAxisForPatternFromAlignment = "Z"
        Try
            ' The SucheKSIstdaten_ fields read below are used right after this call, so the lookup
            ' by alignment name must come first.
            Call SucheKSIstdaten(Trim(Alignment_Name))

            ' Each axis vector is joined with single spaces, the form CalculateSpaceAxis splits
            ' on. The comparison ignores case but keeps the sign, so "-X" does not match "X".
            If LCase(CalculateSpaceAxis(SucheKSIstdaten_.Vektor_Xx & " " & SucheKSIstdaten_.Vektor_Xy & " " & SucheKSIstdaten_.Vektor_Xz)) = LCase(PatternAxis) Then
                CalculateSpaceAxisForPatternFromAlignment = "X"
            End If
            If LCase(CalculateSpaceAxis(SucheKSIstdaten_.Vektor_Yx & " " & SucheKSIstdaten_.Vektor_Yy & " " & SucheKSIstdaten_.Vektor_Yz)) = LCase(PatternAxis) Then
                CalculateSpaceAxisForPatternFromAlignment = "Y"
            End If
            ' The checks run in X, Y, Z order and each match overwrites the last, so if several
            ' axes match, Z wins over Y and Y wins over X.
            If LCase(CalculateSpaceAxis(SucheKSIstdaten_.Vektor_Zx & " " & SucheKSIstdaten_.Vektor_Zy & " " & SucheKSIstdaten_.Vektor_Zz)) = LCase(PatternAxis) Then
                CalculateSpaceAxisForPatternFromAlignment = "Z"
            End If
        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbCrLf & "CalculateSpaceAxisForPatternFromAlignment:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
        Return CalculateSpaceAxisForPatternFromAlignment
    End Function
    ''' <summary>
    ''' Returns the signed axis name of the component with the largest absolute value in a
    ''' space-separated "x y z" string. For "0,2 -0,9 0,1": X gives "X" at 0.2, |-0.9| &gt; 0.2
    ''' gives "-Y", and 0.1 does not beat 0.9, so the result is "-Y".
    ''' </summary>
    Private Function CalculateSpaceAxis(Vectoren_ As String) As String
        CalculateSpaceAxis = "Z"
        Try
            ' Commas become dots because Val reads only a dot as the decimal separator. Components
            ' must be separated by exactly one space, because an extra space creates an empty
            ' entry that Val reads as 0.
            Dim DummyLine() As String = Vectoren_.Replace(",", ".").Split(" ")
            ' Starting at 0 means a component must be nonzero to pick an axis. A zero vector
            ' therefore returns "Z".
            Dim DummyComperator As Double = 0
            Dim DummyAchse As String = "Z"
            ' With fewer than three parts the default "Z" is returned.
            If DummyLine.Count >= 3 Then
                ' The strict greater-than means a tie keeps the earlier axis: "0.7 0.7 0" gives
                ' "X".
                If Math.Abs(Val(DummyLine(0))) > Math.Abs(DummyComperator) Then
                    DummyComperator = Val(DummyLine(0))
                    Select Case DummyComperator
                        Case Is > 0
                            DummyAchse = "X"
                        Case Is < 0
                            DummyAchse = "-X"
                    End Select
                End If
                If Math.Abs(Val(DummyLine(1))) > Math.Abs(DummyComperator) Then
                    DummyComperator = Val(DummyLine(1))
                    Select Case DummyComperator
                        Case Is > 0
                            DummyAchse = "Y"
                        Case Is < 0
                            DummyAchse = "-Y"
                    End Select
                End If
                If Math.Abs(Val(DummyLine(2))) > Math.Abs(DummyComperator) Then
                    DummyComperator = Val(DummyLine(2))
                    Select Case DummyComperator
                        Case Is > 0
                            DummyAchse = "Z"
                        Case Is < 0
                            DummyAchse = "-Z"
                    End Select
                End If
                CalculateSpaceAxis = DummyAchse
            End If
        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbCrLf & "CalculateSpaceAxis:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try

        Return CalculateSpaceAxis
    End Function
    ''' <summary>
    ''' Builds names such as "Bore[1], Bore[2], Bore[3]" for FeatureName_ "Bore", count 3 and
    ''' bracket "[". An unknown bracket character falls back to parentheses.
    ''' </summary>
    Private Function DefinePatternFeatureNames(FeatureName_ As String, PatternCount As Integer, PatternBracket As String) As String
        Dim s As String = ""
        Dim sleft As String = "("
        Dim sright As String = ")"
        DefinePatternFeatureNames = ""
        ' The shared list is replaced on every call, so it holds only the names from the latest
        ' call, including when an error stops the loop early.
        PatternFeatureNames = New List(Of String)
        Try
            Select Case PatternBracket
                Case "("
                    sleft = "("
                    sright = ")"
                Case "{"
                    sleft = "{"
                    sright = "}"
                Case "["
                    sleft = "["
                    sright = "]"
                Case "<"
                    sleft = "<"
                    sright = ">"
            End Select
            ' A PatternCount of zero or less adds no names, so the result stays "".
            For i As Integer = 1 To PatternCount
                ' Str puts a leading space before positive numbers, and Trim removes it so the
                ' index sits right against the bracket.
                PatternFeatureNames.Add(FeatureName_ + sleft + Trim(Str(i)) + sright)
            Next
            For i As Integer = 0 To PatternFeatureNames.Count - 1
                ' A separator follows every name except the last, so the list has no trailing ",
                ' ".
                If i <> PatternFeatureNames.Count - 1 Then
                    s = s + PatternFeatureNames(i) & ", "
                Else
                    s = s + PatternFeatureNames(i)
                End If
            Next
            If PatternFeatureNames.Count > 0 Then
                DefinePatternFeatureNames = s
            End If
        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbCrLf & "DefinePatternFeatureNames:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
        Return DefinePatternFeatureNames
    End Function
    ''' <summary>
    ''' Counts the space-separated tokens in the exclusion list and returns the count as text, for
    ''' example "3 7 9" gives "3". Blank or whitespace-only input gives "0".
    ''' </summary>
    Private Function DefineNumberOfExcludedFeatures(InText As String) As String
        DefineNumberOfExcludedFeatures = "0"
        Try
            If Trim(InText) <> "" Then
                DefineNumberOfExcludedFeatures = Trim(Trim(InText).Split(" ").Count.ToString)
            End If
        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbCrLf & "DefineNumberOfExcludedFeatures:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try

        Return DefineNumberOfExcludedFeatures
    End Function
    ''' <summary>
    ''' Returns three axis vectors. For "symmetry" elements the set is chosen by RefAchse; for other
    ''' types it is parsed from the three feature vector strings. It starts as the identity set (X =
    ''' 1 0 0, Y = 0 1 0, Z = 0 0 1), which is returned if an exception occurs.
    ''' </summary>
    Private Function CalcVectoren(MMNR As String, KS_MMNR As String, ME_Typ As String, VX_Feature As String, VY_Feature As String, VZ_Feature As String, RefAchse As String) As Vector_DEF
        CalcVectoren.VX_X = 1
        CalcVectoren.VX_Y = 0
        CalcVectoren.VX_Z = 0
        CalcVectoren.VY_X = 0
        CalcVectoren.VY_Y = 1
        CalcVectoren.VY_Z = 0
        CalcVectoren.VZ_X = 0
        CalcVectoren.VZ_Y = 0
        CalcVectoren.VZ_Z = 1
        Try
            Select Case LCase(ME_Typ)
                Case "symmetry"
                    ' For symmetry this set is the base, and it is kept when RefAchse is not one
                    ' of ±1, ±2 or ±3. It equals the "3" case.
                    CalcVectoren.VX_X = "0"
                    CalcVectoren.VX_Y = "0"
                    CalcVectoren.VX_Z = "1"

                    CalcVectoren.VY_X = "1"
                    CalcVectoren.VY_Y = "0"
                    CalcVectoren.VY_Z = "0"

                    CalcVectoren.VZ_X = "0"
                    CalcVectoren.VZ_Y = "1"
                    CalcVectoren.VZ_Z = "0"

                    ' RefAchse is compared as trimmed text, so "+1" or "1.0" matches no case and
                    ' leaves the base set.
                    Select Case Trim(RefAchse)
                        Case "1"
                            CalcVectoren.VX_X = "1"
                            CalcVectoren.VX_Y = "0"
                            CalcVectoren.VX_Z = "0"

                            CalcVectoren.VY_X = "0"
                            CalcVectoren.VY_Y = "1"
                            CalcVectoren.VY_Z = "0"

                            CalcVectoren.VZ_X = "0"
                            CalcVectoren.VZ_Y = "0"
                            CalcVectoren.VZ_Z = "1"
                        Case "-1"
                            CalcVectoren.VX_X = "-1"
                            CalcVectoren.VX_Y = "0"
                            CalcVectoren.VX_Z = "0"

                            CalcVectoren.VY_X = "0"
                            CalcVectoren.VY_Y = "0"
                            CalcVectoren.VY_Z = "1"

                            CalcVectoren.VZ_X = "0"
                            CalcVectoren.VZ_Y = "1"
                            CalcVectoren.VZ_Z = "0"
                        Case "2"
                            CalcVectoren.VX_X = "0"
                            CalcVectoren.VX_Y = "1"
                            CalcVectoren.VX_Z = "0"

                            CalcVectoren.VY_X = "1"
                            CalcVectoren.VY_Y = "0"
                            CalcVectoren.VY_Z = "0"

                            CalcVectoren.VZ_X = "0"
                            CalcVectoren.VZ_Y = "0"
                            CalcVectoren.VZ_Z = "1"
                        Case "-2"
                            CalcVectoren.VX_X = "0"
                            CalcVectoren.VX_Y = "-1"
                            CalcVectoren.VX_Z = "0"

                            CalcVectoren.VY_X = "0"
                            CalcVectoren.VY_Y = "1"
                            CalcVectoren.VY_Z = "0"

                            CalcVectoren.VZ_X = "0"
                            CalcVectoren.VZ_Y = "1"
                            CalcVectoren.VZ_Z = "0"
                        Case "3"
                            CalcVectoren.VX_X = "0"
                            CalcVectoren.VX_Y = "0"
                            CalcVectoren.VX_Z = "1"

                            CalcVectoren.VY_X = "1"
                            CalcVectoren.VY_Y = "0"
                            CalcVectoren.VY_Z = "0"

                            CalcVectoren.VZ_X = "0"
                            CalcVectoren.VZ_Y = "1"
                            CalcVectoren.VZ_Z = "0"
                        Case "-3"
                            CalcVectoren.VX_X = "0"
                            CalcVectoren.VX_Y = "0"
                            CalcVectoren.VX_Z = "-1"

                            CalcVectoren.VY_X = "0"
                            CalcVectoren.VY_Y = "0"
                            CalcVectoren.VY_Z = "1"

                            CalcVectoren.VZ_X = "1"
                            CalcVectoren.VZ_Y = "0"
                            CalcVectoren.VZ_Z = "0"
                    End Select
                Case Else

                    ' Components are parsed into a separate struct and copied only at the end.
                    Dim v As Vector_DEF
                    v = New Vector_DEF
                    ' An empty string gives the unit vector for that axis. A non-empty string with
                    ' fewer than three parts leaves that axis as New Vector_DEF created it. No
                    ' comma-to-dot replacement happens here, so Val reads "0,5" as 0.
                    If Trim(VX_Feature) <> "" Then
                        Dim VX() As String = VX_Feature.Split(" ")
                        Dim VY() As String = VY_Feature.Split(" ")
                        Dim VZ() As String = VZ_Feature.Split(" ")
                        If VX.Count >= 3 Then
                            v.VX_X = Val(VX(0))
                            v.VX_Y = Val(VX(1))
                            v.VX_Z = Val(VX(2))
                        End If
                    Else
                        v.VX_X = 1
                        v.VX_Y = 0
                        v.VX_Z = 0
                    End If
                    If Trim(VY_Feature) <> "" Then
                        Dim VY() As String = VY_Feature.Split(" ")
                        If VY.Count >= 3 Then
                            v.VY_X = Val(VY(0))
                            v.VY_Y = Val(VY(1))
                            v.VY_Z = Val(VY(2))
                        End If
                    Else
                        v.VY_X = 0
                        v.VY_Y = 1
                        v.VY_Z = 0
                    End If
                    If Trim(VZ_Feature) <> "" Then
                        Dim VZ() As String = VZ_Feature.Split(" ")
                        If VZ.Count >= 3 Then
                            v.VZ_X = Val(VZ(0))
                            v.VZ_Y = Val(VZ(1))
                            v.VZ_Z = Val(VZ(2))
                        End If
                    Else
                        v.VZ_X = 0
                        v.VZ_Y = 0
                        v.VZ_Z = 1
                    End If

                    ' All nine fields are copied over, replacing the identity defaults.
                    CalcVectoren.VX_X = v.VX_X
                    CalcVectoren.VX_Y = v.VX_Y
                    CalcVectoren.VX_Z = v.VX_Z
                    CalcVectoren.VY_X = v.VY_X
                    CalcVectoren.VY_Y = v.VY_Y
                    CalcVectoren.VY_Z = v.VY_Z
                    CalcVectoren.VZ_X = v.VZ_X
                    CalcVectoren.VZ_Y = v.VZ_Y
                    CalcVectoren.VZ_Z = v.VZ_Z
            End Select
        Catch ex As Exception
            FatalErrors += 1
            Logfile("", vbCrLf & "CalcVectoren:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try

        Return CalcVectoren
    End Function
    ''' <summary>
    ''' Translates a source term into the target term for one category and stores it on the shared
    ''' Mapping object. Each case first stores InData as given, then replaces it with the dictionary
    ''' entry keyed by lowercase InData. Unmapped values pass through unchanged, and an unknown
    ''' DataMappingType changes nothing.
    ''' </summary>
    Private Sub DataMapping(DataMappingType As String, InData As String)
        Try
            Select Case LCase(DataMappingType)
                Case "clearensgroup"
                    Mapping.clearensgroup = InData
                    If Map_ClearensGroup.ContainsKey(LCase((InData))) Then
                        Mapping.clearensgroup = Map_ClearensGroup(LCase((InData)))
                    End If
                Case "cstype"
                    Mapping.cstype = InData
                    If Map_cstype.ContainsKey(LCase((InData))) Then
                        Mapping.cstype = Map_cstype(LCase((InData)))
                    End If
                Case "feature"
                    Mapping.feature = InData
                    If Map_Feature.ContainsKey(LCase((InData))) Then
                        Mapping.feature = Map_Feature(LCase((InData)))
                    End If
                Case "creationmethod"
                    ' Creation method is the only category with a fallback: an unknown value takes
                    ' the "default" entry when one exists.
                    Mapping.creationmethod = InData
                    If Map_CreationMethod.ContainsKey(LCase((InData))) Then
                        Mapping.creationmethod = Map_CreationMethod(LCase((InData)))
                    ElseIf Map_CreationMethod.ContainsKey("default") Then
                        Mapping.creationmethod = Map_CreationMethod("default")
                    End If
                Case "coordinatetype"
                    Mapping.coordinatetype = InData
                    If Map_CoordinateType.ContainsKey(LCase((InData))) Then
                        Mapping.coordinatetype = Map_CoordinateType(LCase((InData)))
                    End If
                Case "probingstrategy"
                    Mapping.probingstrategy = InData
                    If Map_ProbingStrategy.ContainsKey(LCase((InData))) Then
                        Mapping.probingstrategy = Map_ProbingStrategy(LCase((InData)))
                    End If
                ' One lookup sets two fields, fdtkind and dimensiontype. Both hold the raw input
                ' when no entry matches.
                Case "fdtkind"
                    Mapping.fdtkind = InData
                    Mapping.dimensiontype = InData
                    If Map_FdtKind_DimensionType.ContainsKey(LCase((InData))) Then
                        Mapping.fdtkind = Map_FdtKind_DimensionType(LCase((InData))).FdtKind
                        Mapping.dimensiontype = Map_FdtKind_DimensionType(LCase((InData))).DimensionType
                    End If
                Case "tolerancezone"
                    ' Zone, shape and plane all start as the raw input. Standard is set only on a
                    ' match, so on a miss it keeps whatever value it had before.
                    Mapping.ToleranceZone = InData
                    Mapping.ToleranceZoneShape = InData
                    Mapping.ToleranceZonePlane = InData
                    If Map_ToleranceZone.ContainsKey(LCase((InData))) Then
                        Mapping.ToleranceZone = Map_ToleranceZone(LCase((InData))).Zone
                        Mapping.ToleranceZoneShape = Map_ToleranceZone(LCase((InData))).ZoneShape
                        Mapping.ToleranceZonePlane = Map_ToleranceZone(LCase((InData))).ZonePlane
                        Mapping.Standard = Map_ToleranceZone(LCase((InData))).Standard
                    End If
                Case "alignment"
                    Mapping.Alignment = InData
                    If Map_Alignment.ContainsKey(LCase((InData))) Then
                        Mapping.Alignment = Map_Alignment(LCase((InData)))
                    End If
                Case "strategy"
                    Mapping.Strategy = InData
                    If Map_Strategy.ContainsKey(LCase((InData))) Then
                        Mapping.Strategy = Map_Strategy(LCase((InData)))
                    End If
                Case "global"
                    Mapping.Global_ = InData
                    If Map_Global.ContainsKey(LCase((InData))) Then
                        Mapping.Global_ = Map_Global(LCase((InData)))
                    End If
            End Select
        Catch ex As Exception
            ' Mapping failures count as warnings, not fatal errors as in the other routines.
            Warnings += 1
            Logfile("", vbCrLf & "DataMapping:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
        End Try
    End Sub

End Class
