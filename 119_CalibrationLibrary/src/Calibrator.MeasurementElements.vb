' Builds the measurement-element export. For each entry of SatzNr_ME, in order, it resolves
' nominal, reference, strategy and division data into the shared Geometry fields, adjusts them by
' strategy and coordinate kind, writes delimited rows to the writers used after
' OutputFiles("open"), and stores Geometry in MeasureElements under the element number. Group
' start and group end markers take a short path that writes only pre and post parameters. Most
' inputs arrive through class-level fields filled by the Suche_ and SucheRefdaten helpers, so each
' helper call must come before the reads that follow it. Symmetry elements read elements stored
' earlier in the same run, so the order of SatzNr_ME matters.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.IO
Imports System.Environment
Imports System.Threading
Imports System.Runtime.CompilerServices


Partial Public Class Calibrator

#Region "Methods"

#Region "File Export"

    '24.8.18 wg. Appli-Absturz aufgegliedert in Unterprogramme
    Private Sub LeseMEs(ct As CancellationToken)
        ' Everything runs inside one Try, so an exception on any element, such as a Start or Ende
        ' that CInt cannot convert, abandons all remaining elements rather than skipping just that
        ' one.
        Try
            ' Geometry is cleared only once, here, before the first element, and not at the start
            ' of each iteration.
            Geometry = Nothing
            ' ME_Soll holds a snapshot of X, Y, Z and RaumAchse taken right after Suche_SOLLWerte,
            ' and is used to refill fields that the later lookups leave blank.
            Dim ME_Soll As TempData_DEF
            Dim AktMMNR As String = ""
            Dim AktMMNR_Start As Integer = 0
            Dim AktMMNR_Ende As Integer = 0
            Dim RefGeoStart As Integer = 0
            Dim RefGeoEnde As Integer = 0
            ' MEAnfang is the number parsed from the parentheses of a group marker; it keeps its
            ' previous value when a marker has nothing between its parentheses.
            Dim MEAnfang As Integer = 0
            ' GruppenMEs has 21 slots, indexed by the number parsed from a group start, and
            ' receives that group start's element number.
            Dim GruppenMEs(20) As String
            Dim MehrfachGruppenMEs(20) As String
            Dim AktMEName As String = ""
            ' Teilungsgrad holds the mirrored start angle while it is computed when the displayed
            ' normal vector is switched.
            Dim Teilungsgrad As Double = 0
            Dim AktMeTyp As String
            ' TraktorPoint starts empty and nothing in this method assigns it, so field 21 of the
            ' default blade row is always empty.
            Dim TraktorPoint As String = ""


            ' MeasureElements is rebuilt from scratch on every call, so symmetry lookups find only
            ' elements handled earlier in this same run.
            MeasureElements = New Dictionary(Of String, ME_Data)
            ' Called once with "open" before any row is written; every row below joins its fields
            ' with ChrW(20), the control character with code 20, as separator.
            OutputFiles("open")

            ' Keys and values are read by the same index, so the order of SatzNr_ME is the order
            ' of the export rows and of the entries added to MeasureElements.
            For Messelementindex = 0 To SatzNr_ME.Count - 1 '

                ' Cancellation is checked only between elements; an element already started runs
                ' to the end, and after an early exit AnzahlME still records the elements stored
                ' so far.
                If ct.IsCancellationRequested = True Then
                    Exit For
                End If

                AktMMNR = Trim(SatzNr_ME.Keys(Messelementindex))
                ' Start and Ende go through CStr and Trim before CInt; a value that cannot be
                ' converted raises an exception that ends the run in the Catch.
                AktMMNR_Start = CInt(Trim(CStr(SatzNr_ME.Values(Messelementindex).Start)))
                AktMMNR_Ende = CInt(Trim(CStr((SatzNr_ME.Values(Messelementindex).Ende))))

                ' RefGeo is both the routing key for the Select below and the reference name
                ' passed to the lookups on the normal path.
                Geometry.RefGeo = Trim(SatzNr_ME.Values(Messelementindex).RefMMNR)


                ' Only the first 11 characters, lower-cased, choose the path: "Gruppenstart(3)"
                ' gives "gruppenstar" and "GruppenEnde(3)" gives "gruppenende"; anything else is
                ' handled as a normal element.
                Select Case LCase(Left(Geometry.RefGeo, 11))
                    Case "gruppenstar"
                        ' A group start whose Ende is not greater than its Start writes nothing at
                        ' all, though it is still stored in MeasureElements at the end of the
                        ' iteration.
                        If AktMMNR_Ende > AktMMNR_Start Then

                            ' Example: for "gruppenstart(3)" the "(" is at position 13 and ")" at
                            ' 15; 15 is greater than 14, so Mid takes 1 character from position
                            ' 14, giving "3", and MEAnfang becomes 3. Empty parentheses fail the
                            ' test and leave MEAnfang unchanged.
                            RefGeoStart = InStr(Geometry.RefGeo, "(")
                            RefGeoEnde = InStr(Geometry.RefGeo, ")")

                            If RefGeoEnde > RefGeoStart + 1 Then
                                MEAnfang = CInt(Val(Mid(Geometry.RefGeo, RefGeoStart + 1, RefGeoEnde - RefGeoStart - 1)))
                            End If

                            ' The slot is overwritten without a check, so a later group start with
                            ' the same number replaces the earlier element number.
                            GruppenMEs(MEAnfang) = AktMMNR

                            ' Pre parameters are written before post parameters; entries that trim
                            ' to empty or to a single apostrophe are dropped.
                            If Geometry.MEPrePara.Count > 0 Then
                                For A = 0 To Geometry.MEPrePara.Count - 1
                                    If Trim(Geometry.MEPrePara(A)) <> "" And Trim(Geometry.MEPrePara(A)) <> "'" Then
                                        IoOut_52_(0) = Trim(AktMMNR)
                                        IoOut_52_(1) = "PreParam"
                                        IoOut_52_(2) = Geometry.MEPrePara(A)
                                        ' Each row has three fields: the element number, the
                                        ' literal PreParam and the untrimmed parameter text.
                                        _outputLine52 = IoOut_52_(0) + ChrW(20) + IoOut_52_(1) + ChrW(20) + IoOut_52_(2)
                                        PostPreWriter.WriteLine(_outputLine52)
                                    End If
                                Next
                            End If

                            ' Same filter and row layout as the pre parameters, tagged PostParam.
                            If Geometry.MEPostPara.Count > 0 Then
                                For A = 0 To Geometry.MEPostPara.Count - 1
                                    If Trim(Geometry.MEPostPara(A)) <> "" And Trim(Geometry.MEPostPara(A)) <> "'" Then
                                        IoOut_52_(0) = Trim(AktMMNR)
                                        IoOut_52_(1) = "PostParam"
                                        IoOut_52_(2) = Geometry.MEPostPara(A)
                                        _outputLine52 = IoOut_52_(0) + ChrW(20) + IoOut_52_(1) + ChrW(20) + IoOut_52_(2)
                                        PostPreWriter.WriteLine(_outputLine52)
                                    End If
                                Next
                            End If
                        End If

                    ' A group end only re-parses its number with the same parenthesis rule as a
                    ' group start; nothing is written for it.
                    Case "gruppenende"     '"Gruppen" werden nicht ausgegeben
                        RefGeoStart = InStr(Geometry.RefGeo, "(")
                        RefGeoEnde = InStr(Geometry.RefGeo, ")")

                        If RefGeoEnde > RefGeoStart + 1 Then
                            MEAnfang = CInt(Val(Mid(Geometry.RefGeo, RefGeoStart + 1, RefGeoEnde - RefGeoStart - 1)))
                        End If


                    Case Else
                        ' AktuelleRefGeo is assigned before any lookup for this element runs.
                        AktuelleRefGeo = Geometry.RefGeo
                        ' The snapshot is taken right after Suche_SOLLWerte and before Suche_METyp
                        ' and the reference lookups, so the fallback values below are the ones
                        ' present at this point.
                        Suche_SOLLWerte(Geometry.RefGeo)
                        ME_Soll.X = Geometry.X
                        ME_Soll.Y = Geometry.Y
                        ME_Soll.Z = Geometry.Z
                        ME_Soll.RaumAchse = Geometry.RaumAchse
                        ' Suche_METyp gets the element number with its Start and Ende values; it
                        ' runs after the snapshot, so anything it puts into X, Y, Z or RaumAchse
                        ' is not part of the fallback.
                        Suche_METyp(AktMMNR, AktMMNR_Start, AktMMNR_Ende)

                        ' Reference data is looked up only when at least one of X, Y, Z or
                        ' RaumAchse is still blank after the nominal and type lookups.
                        If Trim(Geometry.X) = "" Or Trim(Geometry.Y) = "" Or Trim(Geometry.Z) = "" Or Trim(Geometry.RaumAchse) = "" Then 'vorher RaumAchse_Formula
                            If Trim(Geometry.RefGeo) <> "" Then
                                SucheRefdaten(Geometry.RefGeo)
                            End If

                            ' The lookup with an empty second argument runs only if RaumAchse is
                            ' still blank after SucheRefdaten.
                            If Trim(Geometry.RaumAchse) = "" AndAlso Trim(Geometry.RefGeo) <> "" Then SucheRefdatenInGeometry(Trim(Geometry.RefGeo), "")  'hier eigentlich überflüssig

                        End If

                        ' Fields still blank after all lookups fall back to the snapshot; a field
                        ' a lookup has filled keeps that value even when the snapshot differs.
                        If Trim(Geometry.X) = "" Then Geometry.X = ME_Soll.X
                        If Trim(Geometry.Y) = "" Then Geometry.Y = ME_Soll.Y
                        If Trim(Geometry.Z) = "" Then Geometry.Z = ME_Soll.Z
                        If Trim(Geometry.RaumAchse) = "" Then Geometry.RaumAchse = ME_Soll.RaumAchse 'koordsys name auch

                        ' This lookup with "RefAchse" runs for every normal element, whether or
                        ' not any field above was blank.
                        SucheRefdatenInGeometry(Trim(Geometry.RefGeo), "RefAchse")

                        ' The original coordinates are saved, both in OrgKoord and in the Geometry
                        ' copies, before the recall and location overrides. They keep the
                        ' pre-override values unless the curve or theoretical branch saves them
                        ' again later.
                        OrgKoord.x = Geometry.X
                        Geometry.OrgKoord_X = Geometry.X
                        OrgKoord.y = Geometry.Y
                        Geometry.OrgKoord_Y = Geometry.Y
                        OrgKoord.Z = Geometry.Z
                        Geometry.OrgKoord_Z = Geometry.Z

                        ' For recall, every field ending in 3 that is non-blank after
                        ' Suche_ConstructedGeoDaten overrides the matching coordinate, radius,
                        ' diameter or reference system; blank ones leave the current value.
                        Select Case LCase(Geometry.Strategie)
                            Case "recall"
                                Suche_ConstructedGeoDaten("param_koord", Geometry.RefGeo)

                                If Trim(Geometry.X3) <> "" Then Geometry.X = Geometry.X3
                                If Trim(Geometry.Y3) <> "" Then Geometry.Y = Geometry.Y3
                                If Trim(Geometry.Z3) <> "" Then Geometry.Z = Geometry.Z3

                                If Trim(Geometry.R3) <> "" Then Geometry.Radius2 = Geometry.R3
                                If Trim(Geometry.D3) <> "" Then Geometry.Diameter2 = Geometry.D3
                                If Trim(Geometry.BezugsSystem3) <> "" Then Geometry.BezugsSystem = Geometry.BezugsSystem3

                        End Select

                        ' Recall and point_recall then let non-blank LocationX, LocationY and
                        ' LocationZ replace the coordinates, formatted by CalypsoExpozahl with the
                        ' plan's decimals, and call SucheRefdaten again. For recall this comes
                        ' after the fields ending in 3, so a location value beats an X3 value.
                        Select Case LCase(Geometry.Strategie)
                            Case "recall", "point_recall"
                                If Trim(LocationX) <> "" Then Geometry.X = CalypsoExpozahl(LocationX, MeasurementPlan.Kommastellen)
                                If Trim(LocationY) <> "" Then Geometry.Y = CalypsoExpozahl(LocationY, MeasurementPlan.Kommastellen)
                                If Trim(LocationZ) <> "" Then Geometry.Z = CalypsoExpozahl(LocationZ, MeasurementPlan.Kommastellen)

                                SucheRefdaten(Geometry.RefGeo)
                        End Select

                        ' For cylindrical elements the cylinder values are computed from the
                        ' rotated coordinates before the formulas are read; the same call is
                        ' repeated after the formula loop.
                        Select Case LCase(Geometry.Koordinatenart)
                            Case "cyl"
                                BerechneZylinderKoordinaten(Geometry.X_gedreht, Geometry.Y_gedreht, Geometry.Z_gedreht)
                        End Select

                        ' Welche Formeln gibts denn vor dem Punkt
                        Dim MeFormel As ME_Formula_DEF = Nothing
                        ' ME_FormulaList is replaced for each normal element, so it holds only
                        ' this element's formulas.
                        Geometry.ME_FormulaList = New List(Of ME_Formula_DEF)()

                        ' FormelArtME(0) holds the number of formula entries, which sit at indices
                        ' 1 up to that count, side by side with FormelTextME and FormelWertME; a
                        ' count of 0 or a non-numeric value skips the loop.
                        If Val(FormelArtME(0)) > 0 Then
                            For a = 1 To Val(FormelArtME(0))
                                ' For x, y, z and d the current value is saved as the formula
                                ' value and the field is set to the marker "formel". The actualx,
                                ' actualy and actualz kinds only save the value. The coordpol
                                ' kinds save X, Y or Z and put the marker into ZylKoord W, H or R.
                                ' The other listed kinds change nothing but are still exported.
                                Select Case LCase(FormelArtME(a))
                                    Case "actualx"
                                        FormelWertME(a) = Geometry.X
                                    Case "actualy"
                                        FormelWertME(a) = Geometry.Y
                                    Case "actualz"
                                        FormelWertME(a) = Geometry.Z
                                    Case "actuala1"
                                    Case "actuala2"
                                    Case "nx"
                                    Case "ny"
                                    Case "nz"
                                    Case "x"
                                        FormelWertME(a) = Geometry.X
                                        Geometry.X = "formel"
                                    Case "y"
                                        FormelWertME(a) = Geometry.Y
                                        Geometry.Y = "formel"
                                    Case "z"
                                        FormelWertME(a) = Geometry.Z
                                        Geometry.Z = "formel"
                                    Case "d"
                                        FormelWertME(a) = Geometry.Diameter2
                                        Geometry.Diameter2 = "formel"
                                    Case "a1"
                                    Case "a2"
                                    Case "l"
                                    Case "startwinkel"
                                    Case "winkelbereich"
                                    Case "raumachse"
                                    Case "coordpolangle" '20.2.19 W
                                        FormelWertME(a) = Geometry.X
                                        ZylKoord.W = "formel"
                                    Case "coordpolheight"
                                        FormelWertME(a) = Geometry.Y
                                        ZylKoord.H = "formel"
                                    Case "coordpolradius"
                                        FormelWertME(a) = Geometry.Z
                                        ZylKoord.R = "formel"
                                    Case "len1"
                                    Case "len2"

                                End Select
                                ' Every entry, comment entries included, becomes one four-field
                                ' row (element number, kind, text, captured value) and is added to
                                ' ME_FormulaList with the same kind, text and value.
                                IoOut_51_(0) = Trim(AktMMNR)
                                IoOut_51_(1) = FormelArtME(a)
                                IoOut_51_(2) = FormelTextME(a)
                                IoOut_51_(3) = FormelWertME(a)
                                MeFormel.Art = FormelArtME(a)
                                MeFormel.Text = FormelTextME(a)
                                MeFormel.Wert = FormelWertME(a)
                                Geometry.ME_FormulaList.Add(MeFormel)

                                _outputLine51 = IoOut_51_(0) + ChrW(20) + IoOut_51_(1) + ChrW(20) + IoOut_51_(2) + ChrW(20) + IoOut_51_(3)
                                FormulaWriter.WriteLine(_outputLine51)


                            Next
                        End If

                        ' After the formulas, X, Y and Z of a cylindrical element are replaced by
                        ' ZylKoord R, W and H in that order, so the radius lands in X and the
                        ' height in Z.
                        Select Case LCase(Geometry.Koordinatenart)
                            Case "cyl"
                                BerechneZylinderKoordinaten(Geometry.X_gedreht, Geometry.Y_gedreht, Geometry.Z_gedreht)
                                Geometry.X = ZylKoord.R
                                Geometry.Y = ZylKoord.W
                                Geometry.Z = ZylKoord.H
                        End Select

                        ' Normal elements write their pre and post parameters with the same filter
                        ' and row layout as group starts.
                        If Geometry.MEPrePara.Count > 0 Then
                            For A = 0 To Geometry.MEPrePara.Count - 1
                                If Trim(Geometry.MEPrePara(A)) <> "" And Trim(Geometry.MEPrePara(A)) <> "'" Then
                                    IoOut_52_(0) = Trim(AktMMNR)
                                    IoOut_52_(1) = "PreParam"
                                    IoOut_52_(2) = Geometry.MEPrePara(A)
                                    _outputLine52 = IoOut_52_(0) + ChrW(20) + IoOut_52_(1) + ChrW(20) + IoOut_52_(2)
                                    PostPreWriter.WriteLine(_outputLine52)
                                End If
                            Next
                        End If

                        If Geometry.MEPostPara.Count > 0 Then
                            For A = 0 To Geometry.MEPostPara.Count - 1
                                If Trim(Geometry.MEPostPara(A)) <> "" And Trim(Geometry.MEPostPara(A)) <> "'" Then
                                    IoOut_52_(0) = Trim(AktMMNR)
                                    IoOut_52_(1) = "PostParam"
                                    IoOut_52_(2) = Geometry.MEPostPara(A)
                                    _outputLine52 = IoOut_52_(0) + ChrW(20) + IoOut_52_(1) + ChrW(20) + IoOut_52_(2)
                                    PostPreWriter.WriteLine(_outputLine52)
                                End If
                            Next
                        End If

                        ' Suche_TEILUNG supplies Teilung; a blank Teilung.Name means the element
                        ' has no division.
                        Suche_TEILUNG(Teilung_Name)

                        If Trim(Teilung.Name) <> "" Then
                            ' With a division the count is added to the type: Typ "Circle" with
                            ' Anzahl 6 gives "Circle (6) " with a trailing space.
                            ' Suche_StrategieDaten and the free-form check below see this longer
                            ' value.
                            AktMeTyp = Geometry.Typ & " (" & Trim(Teilung.Anzahl) & ") "
                        Else
                            AktMeTyp = Geometry.Typ
                        End If

                        '     'aus CAlypsoExpozahl2
                        Geometry.X = CalypsoExpozahl2(Geometry.X)
                        ' These conversions come after the formula capture, so FormelWertME keeps
                        ' the values from before CalypsoExpozahl2; a field already set to "formel"
                        ' goes through the same call.
                        Geometry.Y = CalypsoExpozahl2(Geometry.Y)
                        Geometry.Z = CalypsoExpozahl2(Geometry.Z)
                        Geometry.Diameter2 = CalypsoExpozahl2(Geometry.Diameter2)

                        ' An empty probing strategy counts as tactile. For it and for the point
                        ' kinds, the element speed and the speeds of multi-strategy slots 1 to 10
                        ' are cleared, so those rows carry no speed.
                        Select Case LCase(Trim(Geometry.AntastStrategie))

                            Case "", "taktil", "raumpunkt", "berührpunkt", "punkt"
                                Geometry.SpeedInRenvatec = ""

                                For a = 1 To 10
                                    MehrfachStrategie(a).Geschwindigkeit = ""
                                Next
                        End Select

                        ' With "j" the start angle is mirrored as 450 minus the angle, wrapped
                        ' once when above 360, and the angle range changes sign. Example: start 30
                        ' gives 420, wrapped to 60; start 100 gives 350. Both results are
                        ' formatted by Wandlewert with the plan's decimals.
                        Select Case LCase(Trim(Geometry.SwitchDisplayedNormVector))
                            Case "j"
                                Teilungsgrad = 450 - Val(Geometry.Startwinkel)

                                If Teilungsgrad > 360 Then Teilungsgrad = Teilungsgrad - 360

                                Geometry.Startwinkel = Funktionen.Wandlewert(Teilungsgrad, MeasurementPlan.Kommastellen)

                                Geometry.Winkelbereich = Funktionen.Wandlewert(Val(Geometry.Winkelbereich) * -1, MeasurementPlan.Kommastellen)
                            Case Else
                                ' Without the switch the angles only pass through Val and
                                ' Wandlewert, so non-numeric text becomes 0.
                                Geometry.Startwinkel = Funktionen.Wandlewert(Val(Geometry.Startwinkel), MeasurementPlan.Kommastellen)
                                Geometry.Winkelbereich = Funktionen.Wandlewert(Val(Geometry.Winkelbereich), MeasurementPlan.Kommastellen)
                        End Select

                        ' A negative start angle is raised by one turn, for example -10 becomes
                        ' 350; this applies after either branch above and adds 360 only once.
                        If Val(Geometry.Startwinkel) < 0 Then Geometry.Startwinkel = Funktionen.Wandlewert(Val(Geometry.Startwinkel) + 360, MeasurementPlan.Kommastellen)

                        ' The comment flag is set before Suche_StrategieDaten runs, and set again
                        ' the same way just before the comment rows are written.
                        ME_KommentarVorhanden = ""

                        If Geometry.ME_Kommentar.Count > 0 Then
                            ME_KommentarVorhanden = "X"
                        End If

                        Suche_StrategieDaten(AktMMNR, AktMeTyp, Geometry.Strategie)

                        Dim ZusatzTyp As String = AktMeTyp

                        If Trim(Geometry.KurvenTyp) <> "" Then
                            ZusatzTyp = ZusatzTyp & "(" + Geometry.KurvenTyp + ")"
                        End If

                        ' Because AktMeTyp may carry a division suffix, only a free-form surface
                        ' without a division matches here and has its filter and outlier settings
                        ' cleared.
                        Select Case Trim(LCase(AktMeTyp))
                            Case "freeformsurface"
                                Geometry.Filter = ""      '1.12.16 von $BACKUP-RC
                                Geometry.Ausreisser = ""
                        End Select

                        ' The strategy decides which settings survive. The minimum and maximum
                        ' element kinds keep everything. Curve fetches curve points and saves the
                        ' original coordinates again from the result. Theoretical clears angles,
                        ' evaluation, filter, outliers and all probing and stylus fields, then
                        ' saves the original coordinates again. Intersect and recall clear the
                        ' filter, outliers and probing fields, recallpoints clears only the
                        ' probing fields, and the minimum and maximum coordinate kinds blank X, Y
                        ' and Z.
                        Select Case LCase(Trim(Geometry.Strategie))

                            Case "minimumelement", "minimum-element"

                            Case "maximumelement", "maximum-element"

                            Case "curve"
                                SucheKurvenpunkte(Geometry.RefGeo, AktMMNR)
                                OrgKoord.x = Geometry.X
                                Geometry.OrgKoord_X = Geometry.X
                                OrgKoord.y = Geometry.Y
                                Geometry.OrgKoord_Y = Geometry.Y
                                OrgKoord.Z = Geometry.Z
                                Geometry.OrgKoord_Z = Geometry.Z
                            Case "theoretical"
                                Geometry.Startwinkel = ""
                                Geometry.Winkelbereich = ""
                                Geometry.EvalType = ""
                                Geometry.Filter = ""
                                Geometry.Ausreisser = ""
                                Geometry.AntastKraft = ""
                                Geometry.AntastVerhaltenPasTast = ""
                                Geometry.AntastDynamik = ""
                                Geometry.SuchWegVor = ""
                                Geometry.SuchWegNach = ""
                                Geometry.SelbstZentrierung = ""
                                Geometry.TastSystemName = ""
                                Geometry.TasterName = ""
                                Geometry.TasterName2 = ""
                                Geometry.TasterNummer = ""
                                Geometry.SafetyDistance = ""
                                Geometry.BackawayDistance = ""
                                OrgKoord.x = Geometry.X
                                Geometry.OrgKoord_X = Geometry.X
                                OrgKoord.y = Geometry.Y
                                Geometry.OrgKoord_Y = Geometry.Y
                                OrgKoord.Z = Geometry.Z
                                Geometry.OrgKoord_Z = Geometry.Z

                            Case "intersect", "recall"
                                Geometry.Filter = ""
                                Geometry.Ausreisser = ""
                                Geometry.AntastKraft = ""
                                Geometry.AntastVerhaltenPasTast = ""
                                Geometry.AntastDynamik = ""
                                Geometry.SuchWegVor = ""
                                Geometry.SuchWegNach = ""
                                Geometry.SelbstZentrierung = ""
                                Geometry.TastSystemName = ""
                                Geometry.TasterName = ""
                                Geometry.TasterName2 = ""
                                Geometry.TasterNummer = ""
                                Geometry.SafetyDistance = ""
                                Geometry.BackawayDistance = ""

                            Case "recallpoints"
                                Geometry.AntastKraft = ""
                                Geometry.AntastVerhaltenPasTast = ""
                                Geometry.AntastDynamik = ""
                                Geometry.SuchWegVor = ""
                                Geometry.SuchWegNach = ""
                                Geometry.SelbstZentrierung = ""
                                Geometry.TastSystemName = ""
                                Geometry.TasterName = ""
                                Geometry.TasterName2 = ""
                                Geometry.TasterNummer = ""
                                Geometry.SafetyDistance = ""
                                Geometry.BackawayDistance = ""

                            Case "minimum_koord", "minimum-coord"
                                Geometry.X = ""
                                Geometry.Y = ""
                                Geometry.Z = ""
                            Case "maximum_koord", "maximum-coord"
                                Geometry.X = ""
                                Geometry.Y = ""
                                Geometry.Z = ""

                        End Select

                        ' This runs after every coordinate change above but before the symmetry
                        ' average, which is computed from stored elements afterwards.
                        WandleMassEinheit("mm", MeasurementPlan.MassEinheit, MeasurementPlan.Kommastellen)
                        ' Safety groups are joined with " / ", so groups A and B give "A / B", and
                        ' the clearance group ends up equal to the joined safety group; an empty
                        ' list leaves SafetyGroup empty.
                        Geometry.SafetyGroup = ""

                        For sg = 0 To SicherheitsGruppen_.Count - 1
                            If Trim(Geometry.SafetyGroup) = "" Then
                                Geometry.SafetyGroup = SicherheitsGruppen_(sg)
                                Geometry.ClearenceGroup = SicherheitsGruppen_(sg)
                            Else
                                Geometry.SafetyGroup = Geometry.SafetyGroup + " / " + SicherheitsGruppen_(sg)
                                Geometry.ClearenceGroup = Geometry.SafetyGroup
                            End If
                        Next
                        '
                        'Werte symmetrisieren 
                        Select Case LCase(Trim(Geometry.Strategie))
                            ' Symmetry places the element midway between the stored elements named
                            ' by RefA and RefB, matched on MMID ignoring case and surrounding
                            ' spaces; when several match, the last one found wins.
                            Case "symmetrie"
                                Dim X_A As String = "-"
                                Dim Y_A As String = "-"
                                Dim Z_A As String = "-"
                                Dim X_B As String = "-"
                                Dim Y_B As String = "-"
                                Dim Z_B As String = "-"

                                ' Coordinates start as "-", and an axis stays "-" unless both
                                ' references were found. Example: X_A 10 and X_B 20 give 15; 5 and
                                ' -5 add up to 0, which is formatted as 0 directly.
                                Geometry.X = "-"
                                Geometry.Y = "-"
                                Geometry.Z = "-"
                                For AktME = 0 To MeasureElements.Count - 1
                                    If Trim(LCase(MeasureElements.Values(AktME).MMID)) = Trim(LCase(Geometry.RefA)) Then
                                        X_A = MeasureElements.Values(AktME).X
                                        Y_A = MeasureElements.Values(AktME).Y
                                        Z_A = MeasureElements.Values(AktME).Z
                                    End If

                                    If Trim(LCase(MeasureElements.Values(AktME).MMID)) = Trim(LCase(Geometry.RefB)) Then
                                        X_B = MeasureElements.Values(AktME).X
                                        Y_B = MeasureElements.Values(AktME).Y
                                        Z_B = MeasureElements.Values(AktME).Z
                                    End If
                                Next
                                If Not (X_A = "-" Or X_B = "-") Then
                                    If Val(X_A) + Val(X_B) = 0 Then
                                        Geometry.X = Funktionen.Wandlewert(0, MeasurementPlan.Kommastellen)
                                    Else
                                        Geometry.X = Funktionen.Wandlewert((Val(X_A) + Val(X_B)) / 2, MeasurementPlan.Kommastellen)
                                    End If

                                End If
                                If Not (Y_A = "-" Or Y_B = "-") Then
                                    If Val(Y_A) + Val(Y_B) = 0 Then
                                        Geometry.Y = Funktionen.Wandlewert(0, MeasurementPlan.Kommastellen)
                                    Else
                                        Geometry.Y = Funktionen.Wandlewert((Val(Y_A) + Val(Y_B)) / 2, MeasurementPlan.Kommastellen)
                                    End If
                                End If
                                If Not (Z_A = "-" Or Z_B = "-") Then
                                    If Val(Z_A) + Val(Z_B) = 0 Then
                                        Geometry.Z = Funktionen.Wandlewert(0, MeasurementPlan.Kommastellen)
                                    Else
                                        Geometry.Z = Funktionen.Wandlewert((Val(Z_A) + Val(Z_B)) / 2, MeasurementPlan.Kommastellen)
                                    End If

                                End If
                        End Select
                        ' A one-point element with a single-point strategy writes one point row
                        ' with index 1, the element's own coordinates and ElementVektor. Here
                        ' "punkt" also qualifies, unlike in the multi-point blocks below.
                        If Val(Geometry.AnzahlPunkte) = 1 AndAlso (LCase(Geometry.Strategie) = "einzelpunkte" Or
                             LCase(Geometry.Strategie) = "punkt" Or
                             LCase(Geometry.Strategie) = "singlepoint" Or
                             LCase(Geometry.Strategie) = "singlepoints") Then

                            IoOut_50_(0) = Trim(AktMMNR)
                            IoOut_50_(1) = Trim("1")
                            IoOut_50_(2) = Trim(Geometry.X)
                            IoOut_50_(3) = Trim(Geometry.Y)
                            IoOut_50_(4) = Trim(Geometry.Z)
                            IoOut_50_(5) = Trim(ElementVektor_X)
                            IoOut_50_(6) = Trim(ElementVektor_Y)
                            IoOut_50_(7) = Trim(ElementVektor_Z)
                            _ioOutputLine = IoOut_50_(0) + ChrW(20) + IoOut_50_(1) + ChrW(20) + IoOut_50_(2) + ChrW(20) + IoOut_50_(3) + ChrW(20) + IoOut_50_(4) + ChrW(20) + IoOut_50_(5) + ChrW(20) + IoOut_50_(6) + ChrW(20) + IoOut_50_(7)
                            EinzelpWriter.WriteLine(_ioOutputLine)

                        End If
                        'Normalmesselement kann nur 1 Punkt sein !!
                        If Val(Geometry.AnzahlPunkte) > 1 And LCase(Geometry.Strategie) = "einzelpunkte" Then
                            ' For "einzelpunkte" with more than one point, each entry of the
                            ' Einzelpunkt lists becomes one row, numbered from 1. Vector fields
                            ' stay empty for points past the end of the vector list, so a shorter
                            ' vector list does not stop the export.
                            For A = 0 To Einzelpunkt_X.Count - 1 ' Einzelpunkte mit Vektorinfo versehen
                                IoOut_50_(0) = Trim(AktMMNR)
                                ' Str leaves a leading space in front of positive numbers, which
                                ' Trim removes, so the indices read 1, 2, 3.
                                IoOut_50_(1) = Trim(Str(A + 1))
                                IoOut_50_(2) = Trim(Einzelpunkt_X(A))
                                IoOut_50_(3) = Trim(Einzelpunkt_Y(A))
                                IoOut_50_(4) = Trim(Einzelpunkt_Z(A))
                                If EinzelpunktVektor_X.Count > A Then
                                    IoOut_50_(5) = Trim(EinzelpunktVektor_X(A))
                                    IoOut_50_(6) = Trim(EinzelpunktVektor_Y(A))
                                    IoOut_50_(7) = Trim(EinzelpunktVektor_Z(A))
                                Else
                                    IoOut_50_(5) = ""
                                    IoOut_50_(6) = ""
                                    IoOut_50_(7) = ""
                                End If

                                _ioOutputLine = IoOut_50_(0) + ChrW(20) + IoOut_50_(1) + ChrW(20) + IoOut_50_(2) + ChrW(20) + IoOut_50_(3) + ChrW(20) + IoOut_50_(4) + ChrW(20) + IoOut_50_(5) + ChrW(20) + IoOut_50_(6) + ChrW(20) + IoOut_50_(7)
                                EinzelpWriter.WriteLine(_ioOutputLine)
                            Next
                        End If

                        'Normalmesselement kann nur 1 Punkt sein !!
                        If Val(Geometry.AnzahlPunkte) > 1 And LCase(Geometry.Strategie) = "singlepoints" Then
                            ' Same row export for "singlepoints" with more than one point.
                            For A = 0 To Einzelpunkt_X.Count - 1 ' Einzelpunkte mit Vektorinfo versehen
                                IoOut_50_(0) = Trim(AktMMNR)
                                IoOut_50_(1) = Trim(Str(A + 1))
                                IoOut_50_(2) = Trim(Einzelpunkt_X(A))
                                IoOut_50_(3) = Trim(Einzelpunkt_Y(A))
                                IoOut_50_(4) = Trim(Einzelpunkt_Z(A))
                                If EinzelpunktVektor_X.Count > A Then
                                    IoOut_50_(5) = Trim(EinzelpunktVektor_X(A))
                                    IoOut_50_(6) = Trim(EinzelpunktVektor_Y(A))
                                    IoOut_50_(7) = Trim(EinzelpunktVektor_Z(A))
                                Else
                                    IoOut_50_(5) = ""
                                    IoOut_50_(6) = ""
                                    IoOut_50_(7) = ""
                                End If

                                _ioOutputLine = IoOut_50_(0) + ChrW(20) + IoOut_50_(1) + ChrW(20) + IoOut_50_(2) + ChrW(20) + IoOut_50_(3) + ChrW(20) + IoOut_50_(4) + ChrW(20) + IoOut_50_(5) + ChrW(20) + IoOut_50_(6) + ChrW(20) + IoOut_50_(7)
                                EinzelpWriter.WriteLine(_ioOutputLine)
                            Next
                        End If

                        'Normalmesselement kann nur 1 Punkt sein !!
                        If Val(Geometry.AnzahlPunkte) > 1 And LCase(Geometry.Strategie) = "multipoint" Then
                            ' Same row export for "multipoint" with more than one point.
                            For A = 0 To Einzelpunkt_X.Count - 1 ' Einzelpunkte mit Vektorinfo versehen
                                IoOut_50_(0) = Trim(AktMMNR)
                                IoOut_50_(1) = Trim(Str(A + 1))
                                IoOut_50_(2) = Trim(Einzelpunkt_X(A))
                                IoOut_50_(3) = Trim(Einzelpunkt_Y(A))
                                IoOut_50_(4) = Trim(Einzelpunkt_Z(A))
                                If EinzelpunktVektor_X.Count > A Then
                                    IoOut_50_(5) = Trim(EinzelpunktVektor_X(A))
                                    IoOut_50_(6) = Trim(EinzelpunktVektor_Y(A))
                                    IoOut_50_(7) = Trim(EinzelpunktVektor_Z(A))
                                Else
                                    IoOut_50_(5) = ""
                                    IoOut_50_(6) = ""
                                    IoOut_50_(7) = ""
                                End If

                                _ioOutputLine = IoOut_50_(0) + ChrW(20) + IoOut_50_(1) + ChrW(20) + IoOut_50_(2) + ChrW(20) + IoOut_50_(3) + ChrW(20) + IoOut_50_(4) + ChrW(20) + IoOut_50_(5) + ChrW(20) + IoOut_50_(6) + ChrW(20) + IoOut_50_(7)
                                EinzelpWriter.WriteLine(_ioOutputLine)
                            Next
                        End If

                        'Normalmesselement kann nur 1 Punkt sein !!
                        If LCase(Geometry.Strategie) = "polyline" Then
                            ' Polyline writes all listed points whatever AnzahlPunkte says, with
                            ' the same row layout.
                            For A = 0 To Einzelpunkt_X.Count - 1 ' Polyline mit Vektorinfo versehen
                                IoOut_50_(0) = Trim(AktMMNR)
                                IoOut_50_(1) = Trim(Str(A + 1))
                                IoOut_50_(2) = Trim(Einzelpunkt_X(A))
                                IoOut_50_(3) = Trim(Einzelpunkt_Y(A))
                                IoOut_50_(4) = Trim(Einzelpunkt_Z(A))
                                If EinzelpunktVektor_X.Count > A Then
                                    IoOut_50_(5) = Trim(EinzelpunktVektor_X(A))
                                    IoOut_50_(6) = Trim(EinzelpunktVektor_Y(A))
                                    IoOut_50_(7) = Trim(EinzelpunktVektor_Z(A))
                                Else
                                    IoOut_50_(5) = ""
                                    IoOut_50_(6) = ""
                                    IoOut_50_(7) = ""
                                End If

                                _ioOutputLine = IoOut_50_(0) + ChrW(20) + IoOut_50_(1) + ChrW(20) + IoOut_50_(2) + ChrW(20) + IoOut_50_(3) + ChrW(20) + IoOut_50_(4) + ChrW(20) + IoOut_50_(5) + ChrW(20) + IoOut_50_(6) + ChrW(20) + IoOut_50_(7)
                                EinzelpWriter.WriteLine(_ioOutputLine)
                            Next
                        End If


                        ' Every ZWPos entry is written with its own MMNR rather than the current
                        ' element number, padded with three empty fields to keep eight columns.
                        If ZWPos.Count > 0 Then
                            For A = 0 To ZWPos.Count - 1
                                IoOut_72_(0) = Trim(ZWPos(A).MMNR)
                                IoOut_72_(1) = Trim(ZWPos(A).ListPos)
                                IoOut_72_(2) = Trim(ZWPos(A).X)
                                IoOut_72_(3) = Trim(ZWPos(A).Y)
                                IoOut_72_(4) = Trim(ZWPos(A).Z)
                                IoOut_72_(5) = ""
                                IoOut_72_(6) = ""
                                IoOut_72_(7) = ""
                                _outputLine72 = IoOut_72_(0) + ChrW(20) + IoOut_72_(1) + ChrW(20) + IoOut_72_(2) + ChrW(20) + IoOut_72_(3) + ChrW(20) + IoOut_72_(4) + ChrW(20) + IoOut_72_(5) + ChrW(20) + IoOut_72_(6) + ChrW(20) + IoOut_72_(7)
                                ZwPosWriter.WriteLine(_outputLine72)
                            Next
                        End If

                        ' A division writes one header row with 20 fields; field 12 repeats the
                        ' division name.
                        If Trim(Teilung.Name) <> "" Then
                            IoOut_55_(0) = Trim(AktMMNR)
                            IoOut_55_(1) = Trim(Str(Teilung.Anzahl))
                            IoOut_55_(2) = Trim(Teilung.x)
                            IoOut_55_(3) = Trim(Teilung.y)
                            IoOut_55_(4) = Trim(Teilung.Z)
                            IoOut_55_(5) = Trim(Teilung.VX)
                            IoOut_55_(6) = Trim(Teilung.VY)
                            IoOut_55_(7) = Trim(Teilung.VZ)
                            IoOut_55_(8) = Trim(Teilung.rtRotate)
                            IoOut_55_(9) = Trim(Teilung.Ausschluss)
                            IoOut_55_(10) = Trim(Teilung.Drehwinkel)
                            IoOut_55_(11) = Trim(Teilung.Klammerart)
                            IoOut_55_(12) = Trim(Teilung.Name)
                            IoOut_55_(13) = Trim(Teilung.Distanz1)
                            IoOut_55_(14) = Trim(Teilung.Distanz2)
                            IoOut_55_(15) = Trim(Teilung.Anzahl1)
                            IoOut_55_(16) = Trim(Teilung.Anzahl2)
                            IoOut_55_(17) = Trim(Teilung.Art)
                            IoOut_55_(18) = Trim(Teilung.Alignment)
                            IoOut_55_(19) = Trim(Teilung.SpaceAxis)
                            _outputLine55 = IoOut_55_(0) + ChrW(20) + IoOut_55_(1) + ChrW(20) + IoOut_55_(2) + ChrW(20) + IoOut_55_(3) + ChrW(20) + IoOut_55_(4) + ChrW(20) + IoOut_55_(5) + ChrW(20) + IoOut_55_(6) + ChrW(20) + IoOut_55_(7) + ChrW(20) + IoOut_55_(8) + ChrW(20) + IoOut_55_(9) + ChrW(20) + IoOut_55_(10) + ChrW(20) + IoOut_55_(11) + ChrW(20) + IoOut_55_(12) + ChrW(20) + IoOut_55_(13) + ChrW(20) + IoOut_55_(14) + ChrW(20) + IoOut_55_(15) + ChrW(20) + IoOut_55_(16) + ChrW(20) + IoOut_55_(17) + ChrW(20) + IoOut_55_(18) + ChrW(20) + IoOut_55_(19)
                            DivisionWriter.WriteLine(_outputLine55)

                            ' Only a division whose kind, trimmed and lower-cased, is
                            ' positionsliste adds rows numbered 1 to Anzahl with the positions
                            ' from indices 1 to Anzahl. The remaining 15 fields are left empty, so
                            ' each row keeps 20 fields.
                            Select Case LCase(Trim(Teilung.Art))
                                Case "positionsliste"
                                    Dim p As Integer = 0
                                    For p = 1 To Teilung.Anzahl
                                        IoOut_55_(0) = Trim(AktMMNR)
                                        IoOut_55_(1) = Trim(Str(p))
                                        IoOut_55_(2) = Trim(Teilung.Poslist_X(p))
                                        IoOut_55_(3) = Trim(Teilung.Poslist_Y(p))
                                        IoOut_55_(4) = Trim(Teilung.Poslist_Z(p))
                                        IoOut_55_(5) = ""
                                        IoOut_55_(6) = ""
                                        IoOut_55_(7) = ""
                                        IoOut_55_(8) = ""
                                        IoOut_55_(9) = ""
                                        IoOut_55_(10) = ""
                                        IoOut_55_(11) = ""
                                        IoOut_55_(12) = ""
                                        IoOut_55_(13) = ""
                                        IoOut_55_(14) = ""
                                        IoOut_55_(15) = ""
                                        IoOut_55_(16) = ""
                                        IoOut_55_(17) = ""
                                        IoOut_55_(18) = ""
                                        IoOut_55_(19) = ""
                                        _outputLine55 = IoOut_55_(0) + ChrW(20) + IoOut_55_(1) + ChrW(20) + IoOut_55_(2) + ChrW(20) + IoOut_55_(3) + ChrW(20) + IoOut_55_(4) + ChrW(20) + IoOut_55_(5) + ChrW(20) + IoOut_55_(6) + ChrW(20) + IoOut_55_(7) + ChrW(20) + IoOut_55_(8) + ChrW(20) + IoOut_55_(9) + ChrW(20) + IoOut_55_(10) + ChrW(20) + IoOut_55_(11) + ChrW(20) + IoOut_55_(12) + ChrW(20) + IoOut_55_(13) + ChrW(20) + IoOut_55_(14) + ChrW(20) + IoOut_55_(15) + ChrW(20) + IoOut_55_(16) + ChrW(20) + IoOut_55_(17) + ChrW(20) + IoOut_55_(18) + ChrW(20) + IoOut_55_(19)
                                        DivisionWriter.WriteLine(_outputLine55)
                                    Next
                            End Select

                        End If


                        Dim RealRueckRufzaehler As Integer = 0 '

                        ' RueckRufAdresse(0) holds the number of callback addresses, which sit at
                        ' index 1 and up; each becomes a row with the element number and the
                        ' lower-cased strategy.
                        If Val(RueckRufAdresse(0)) > 0 Then
                            For RealRueckRufzaehler = 1 To Val(RueckRufAdresse(0))
                                IoOut_56_(0) = Trim(AktMMNR)
                                IoOut_56_(1) = LCase(Geometry.Strategie)
                                IoOut_56_(2) = RueckRufAdresse(RealRueckRufzaehler)

                                ExportLine = IoOut_56_(0) + ChrW(20) + IoOut_56_(1) + ChrW(20) + IoOut_56_(2)
                                ExportWriter.WriteLine(ExportLine)
                            Next
                        End If


                        ' The vector row takes the last callback address. After the loop the
                        ' counter is one past the count, so with 3 addresses it ends at 4 and
                        ' index 3 is used. With none, the counter stays 0, Max turns -1 into 0 and
                        ' the count slot RueckRufAdresse(0) is written.
                        IoOut_68_(0) = Trim(AktMMNR)
                        IoOut_68_(1) = LCase(ElementVektor_X)
                        IoOut_68_(2) = LCase(ElementVektor_Y)
                        IoOut_68_(3) = LCase(ElementVektor_Z)
                        IoOut_68_(4) = RueckRufAdresse(Max(RealRueckRufzaehler - 1, 0))
                        _outputLine68 = IoOut_68_(0) + ChrW(20) + IoOut_68_(1) + ChrW(20) + IoOut_68_(2) + ChrW(20) + IoOut_68_(3) + ChrW(20) + IoOut_68_(4)
                        ElementVectorWriter.WriteLine(_outputLine68)

                        ' Rotated coordinates are written only when KoordGedreht is positive, each
                        ' passed through Funktionen.WertFilter.
                        If KoordGedreht > 0 Then
                            IoOut_60_(0) = Trim(AktMMNR)
                            IoOut_60_(1) = Trim(Funktionen.WertFilter(Geometry.X_gedreht))
                            IoOut_60_(2) = Trim(Funktionen.WertFilter(Geometry.Y_gedreht))
                            IoOut_60_(3) = Trim(Funktionen.WertFilter(Geometry.Z_gedreht))
                            _outputLine60 = IoOut_60_(0) + ChrW(20) + IoOut_60_(1) + ChrW(20) + IoOut_60_(2) + ChrW(20) + IoOut_60_(3)
                            MatrixPointsWriter.WriteLine(_outputLine60)
                        End If

                        ' The counter only decides whether the loop runs; the number of rows comes
                        ' from the MittelelementElemente list.
                        If Geometry.MittelelementElementZaehler > 0 Then
                            For MEM = 0 To Geometry.MittelelementElemente.Count - 1
                                IoOut_58_(0) = Trim(AktMMNR)
                                IoOut_58_(1) = "MittelelementElement"
                                IoOut_58_(2) = Geometry.MittelelementElemente(MEM)
                                _outputLine58 = IoOut_58_(0) + ChrW(20) + IoOut_58_(1) + ChrW(20) + IoOut_58_(2)
                                MeanValueWriter.WriteLine(_outputLine58)
                            Next
                        End If
                        ' Element comments are written one row per entry, as element number and
                        ' text.
                        ME_KommentarVorhanden = ""

                        If Geometry.ME_Kommentar.Count > 0 Then
                            ME_KommentarVorhanden = "X"
                            For MM = 0 To Geometry.ME_Kommentar.Count - 1
                                IoOut_59_(0) = Trim(AktMMNR)
                                IoOut_59_(1) = Geometry.ME_Kommentar(MM)
                                _outputLine59 = IoOut_59_(0) + ChrW(20) + IoOut_59_(1)
                                CommentWriter.WriteLine(_outputLine59)
                            Next
                        End If

                        ' Formula entries of kind comment are written a second time here as
                        ' comment rows, with the text in parentheses, so abc becomes (abc).
                        If Val(FormelArtME(0)) > 0 Then
                            For a = 1 To Val(FormelArtME(0))
                                Select Case LCase(FormelArtME(a))
                                    Case "comment"
                                        IoOut_59_(0) = Trim(AktMMNR)
                                        IoOut_59_(1) = "(" & FormelTextME(a) & ")"
                                        _outputLine59 = IoOut_59_(0) + ChrW(20) + IoOut_59_(1)
                                        CommentWriter.WriteLine(_outputLine59)
                                End Select
                            Next
                        End If

                        ' Multi-strategy rows are written only when the counter is above 1; slots
                        ' 1 up to the counter are read, and slot 0 holds the counter.
                        If MehrfachStrategie(0).Zaehler > 1 Then  'bei einer Strategie kam noch eine Nullstrategie 
                            For b = 1 To MehrfachStrategie(0).Zaehler
                                Select Case LCase(Trim(MehrfachStrategie(b).PointsDefinition))
                                    Case "step"
                                        'kommt doch nicht leer bei maskierung

                                    Case "numberofpoints"
                                        ' A point-count definition writes an empty step width; a
                                        ' "step" definition keeps it.
                                        MehrfachStrategie(b).Schrittweite = ""
                                End Select

                                ' Each slot takes the element's probe system name, which the
                                ' theoretical, intersect and recall branches above have already
                                ' cleared.
                                MehrfachStrategie(b).TastSystemName = Geometry.TastSystemName

                                ' The row has 23 fields; every field except the type in field 13
                                ' is lower-cased.
                                IoOut_57_(0) = Trim(AktMMNR)
                                IoOut_57_(1) = Trim(Str(b))
                                IoOut_57_(2) = LCase(MehrfachStrategie(b).Strategie)
                                IoOut_57_(3) = LCase(MehrfachStrategie(b).AntastStrategie)
                                IoOut_57_(4) = LCase(MehrfachStrategie(b).AnzahlPunkte)
                                IoOut_57_(5) = LCase(MehrfachStrategie(b).Geschwindigkeit)
                                IoOut_57_(6) = LCase(MehrfachStrategie(b).Schrittweite)
                                IoOut_57_(7) = LCase(MehrfachStrategie(b).Messhoehe)
                                IoOut_57_(8) = LCase(MehrfachStrategie(b).Startwinkel)
                                IoOut_57_(9) = LCase(MehrfachStrategie(b).Winkelbereich)
                                IoOut_57_(10) = LCase(MehrfachStrategie(b).TastSystemName)
                                IoOut_57_(11) = LCase(MehrfachStrategie(b).TasterNummer)
                                IoOut_57_(12) = LCase(MehrfachStrategie(b).TasterName)
                                IoOut_57_(13) = MehrfachStrategie(b).Typ
                                IoOut_57_(14) = LCase(MehrfachStrategie(b).VonPunktNr)
                                IoOut_57_(15) = LCase(MehrfachStrategie(b).BisPunktNr)
                                IoOut_57_(16) = LCase(MehrfachStrategie(b).KreisringX)
                                IoOut_57_(17) = LCase(MehrfachStrategie(b).KreisringY)
                                IoOut_57_(18) = LCase(MehrfachStrategie(b).KreisringZ)
                                IoOut_57_(19) = LCase(MehrfachStrategie(b).KreisringD)
                                IoOut_57_(20) = LCase(MehrfachStrategie(b).AnzahlPfade)
                                IoOut_57_(21) = LCase(MehrfachStrategie(b).StartHoehe)
                                IoOut_57_(22) = LCase(MehrfachStrategie(b).ZielHoehe)
                                _outputLine57 = IoOut_57_(0) + ChrW(20) + IoOut_57_(1) + ChrW(20) + IoOut_57_(2) + ChrW(20) + IoOut_57_(3) + ChrW(20) + IoOut_57_(4) + ChrW(20) + IoOut_57_(5) + ChrW(20) + IoOut_57_(6) + ChrW(20) + IoOut_57_(7) + ChrW(20) + IoOut_57_(8) + ChrW(20) + IoOut_57_(9) + ChrW(20) + IoOut_57_(10) + ChrW(20) + IoOut_57_(11) + ChrW(20) + IoOut_57_(12) + ChrW(20) + IoOut_57_(13) + ChrW(20) + IoOut_57_(14) + ChrW(20) + IoOut_57_(15) + ChrW(20) + IoOut_57_(16) + ChrW(20) + IoOut_57_(17) + ChrW(20) + IoOut_57_(18) + ChrW(20) + IoOut_57_(19) + ChrW(20) + IoOut_57_(20) + ChrW(20) + IoOut_57_(21) + ChrW(20) + IoOut_57_(22)
                                MultiStrategyWriter.WriteLine(_outputLine57)
                            Next
                        End If

                        ' Blade rows depend on the strategy. The annulus kinds write 17 fields
                        ' with centre, diameter, angles and masking settings. Curve writes 22
                        ' fields and leaves out index 13. Every other strategy writes 11 fields:
                        ' the element number, the strategy and indices 14 to 22.
                        Select Case LCase(Trim(Geometry.Strategie))
                            Case "kreisringfläche", "kreisringflaeche", "circle ring surface", "annulusarea"
                                IoOut_63_(0) = Trim(AktMMNR)
                                IoOut_63_(1) = Trim(Geometry.Strategie)
                                IoOut_63_(2) = Geometry.KreisringCenter_X
                                IoOut_63_(3) = Geometry.KreisringCenter_Y
                                IoOut_63_(4) = Geometry.KreisringCenter_Z
                                IoOut_63_(5) = Geometry.KreisringDurchmesser
                                IoOut_63_(6) = Geometry.Startwinkel
                                IoOut_63_(7) = Geometry.Winkelbereich
                                IoOut_63_(8) = Strat.PointMaskingBeginning
                                IoOut_63_(9) = Strat.PointMaskingEnding
                                IoOut_63_(10) = Strat.PointMaskingByNumberBeginning
                                IoOut_63_(11) = Strat.PointMaskingByNumberEnding
                                IoOut_63_(12) = Strat.FehlendeBohrung
                                IoOut_63_(13) = Strat.EintauchtiefeFlyscan  '24.1.17 Flyscan dazu
                                IoOut_63_(14) = Strat.PointMaskingByTimeAktiv  '26.1.17 Flyscan neue Versorgung
                                IoOut_63_(15) = LangString(50) + Space(20) 'WICHTIG weil Lange Strings rausgemüllt werden
                                IoOut_63_(16) = Strat.PointMaskingByNumberAktiv

                                BladeLine = IoOut_63_(0) + ChrW(20) + IoOut_63_(1) + ChrW(20) + IoOut_63_(2) + ChrW(20) + IoOut_63_(3) + ChrW(20) + IoOut_63_(4) + ChrW(20) + IoOut_63_(5) + ChrW(20) + IoOut_63_(6) + ChrW(20) + IoOut_63_(7) + ChrW(20) + IoOut_63_(8) + ChrW(20) + IoOut_63_(9) + ChrW(20) + IoOut_63_(10) + ChrW(20) + IoOut_63_(11) + ChrW(20) + IoOut_63_(12) + ChrW(20) + IoOut_63_(13) + ChrW(20) + IoOut_63_(14) + ChrW(20) + IoOut_63_(15) + ChrW(20) + IoOut_63_(16)
                                BladeWriter.WriteLine(BladeLine)
                            Case "curve"
                                IoOut_63_(0) = Trim(AktMMNR)
                                IoOut_63_(1) = Trim(Geometry.Strategie)
                                IoOut_63_(2) = Geometry.KurvenTyp '22.12.16 'Punktedefinition' von trunk
                                IoOut_63_(3) = Geometry.AnzahlPunkte 'hat kein Lcase
                                IoOut_63_(4) = Strat.Startpunkt
                                IoOut_63_(5) = Strat.Endpunkt
                                IoOut_63_(6) = Strat.Materialstaerke 'Materialstärke
                                IoOut_63_(7) = Strat.VorNachlauf
                                IoOut_63_(8) = Strat.Invertiert
                                IoOut_63_(9) = Strat.SeqmentMitDrehtischScannen
                                IoOut_63_(10) = Strat.SeqmentAusAllenSollpunkten    '13.2.17 zur einheitlichen Versorgung
                                IoOut_63_(11) = Strat.Einzelpunkte
                                IoOut_63_(12) = Strat.UnbekannteKontur
                                IoOut_63_(14) = Strat.PointMaskingBeginning
                                IoOut_63_(15) = Strat.PointMaskingEnding
                                IoOut_63_(16) = Strat.PointMaskingByNumberBeginning
                                IoOut_63_(17) = Strat.PointMaskingByNumberEnding
                                IoOut_63_(18) = Strat.FehlendeBohrung
                                IoOut_63_(19) = Strat.EintauchtiefeFlyscan '24.1.17 eintauchtiefe dazu
                                IoOut_63_(20) = Strat.PointMaskingByTimeAktiv
                                IoOut_63_(21) = "curve"
                                IoOut_63_(22) = Strat.PointMaskingByNumberAktiv

                                BladeLine = IoOut_63_(0) + ChrW(20) + IoOut_63_(1) + ChrW(20) + IoOut_63_(2) + ChrW(20) + IoOut_63_(3) + ChrW(20) + IoOut_63_(4) + ChrW(20) + IoOut_63_(5) + ChrW(20) + IoOut_63_(6) + ChrW(20) + IoOut_63_(7) + ChrW(20) + IoOut_63_(8) + ChrW(20) + IoOut_63_(9) + ChrW(20) + IoOut_63_(10) + ChrW(20) + IoOut_63_(11) + ChrW(20) + IoOut_63_(12) + ChrW(20) + IoOut_63_(14) + ChrW(20) + IoOut_63_(15) + ChrW(20) + IoOut_63_(16) + ChrW(20) + IoOut_63_(17) + ChrW(20) + IoOut_63_(18) + ChrW(20) + IoOut_63_(19) + ChrW(20) + IoOut_63_(20) + ChrW(20) + IoOut_63_(21) + ChrW(20) + IoOut_63_(22)
                                BladeWriter.WriteLine(BladeLine)

                            Case Else
                                IoOut_63_(0) = Trim(AktMMNR)
                                IoOut_63_(1) = Trim(Geometry.Strategie)
                                IoOut_63_(14) = Strat.PointMaskingBeginning
                                IoOut_63_(15) = Strat.PointMaskingEnding
                                IoOut_63_(16) = Strat.PointMaskingByNumberBeginning
                                IoOut_63_(17) = Strat.PointMaskingByNumberEnding
                                IoOut_63_(18) = Strat.FehlendeBohrung
                                IoOut_63_(19) = Strat.EintauchtiefeFlyscan '24.1.17 eintauchtiefe dazu
                                IoOut_63_(20) = Strat.PointMaskingByTimeAktiv
                                IoOut_63_(21) = TraktorPoint
                                IoOut_63_(22) = Strat.PointMaskingByNumberAktiv
                                BladeLine = IoOut_63_(0) + ChrW(20) + IoOut_63_(1) + ChrW(20) + IoOut_63_(14) + ChrW(20) + IoOut_63_(15) + ChrW(20) + IoOut_63_(16) + ChrW(20) + IoOut_63_(17) + ChrW(20) + IoOut_63_(18) + ChrW(20) + IoOut_63_(19) + ChrW(20) + IoOut_63_(20) + ChrW(20) + IoOut_63_(21) + ChrW(20) + IoOut_63_(22)
                                BladeWriter.WriteLine(BladeLine)

                        End Select

                End Select

                ' MMID and Skin are set on every path, group markers included, so each element
                ' that gets this far is stored.
                Geometry.MMID = AktMMNR
                Geometry.Skin = SkinElementName

                ' A repeated element number replaces the stored entry and does not advance
                ' progress. A new one advances Status.AktStep only if it appears in
                ' ME_ReihenfolgeDict and the step count is still below MaxSteps.
                If MeasureElements.ContainsKey(AktMMNR) Then
                    MeasureElements(AktMMNR) = Geometry
                ElseIf Not MeasureElements.ContainsKey(AktMMNR) Then
                    MeasureElements.Add(AktMMNR, Geometry)
                    If ME_ReihenfolgeDict.ContainsKey(AktMMNR) AndAlso Status.AktStep < Status.MaxSteps Then
                        Status.AktStep += 1
                    End If
                End If


            Next

            ' AnzahlME is stored as text and counts distinct element numbers, so a repeated number
            ' counts once.
            MeasurementPlan.AnzahlME = CStr(MeasureElements.Count)

        Catch ex As Exception
            ' On an exception the remaining elements are skipped and AnzahlME is not updated;
            ' FatalErrors goes up by one, and the log gets LangString(127) with the exception
            ' message and stack trace.
            FatalErrors += 1
            Logfile("", LangString(127) & vbNewLine & ex.Message & vbNewLine & ex.StackTrace)
        End Try

    End Sub


#End Region

#End Region
End Class
