Imports System.Threading

Partial Public Class Calibrator

    ''' <summary>
    ''' Parses the control-feature lines of each characteristic in PM_Reihenfolge into a PM_Data
    ''' and stores it in CheckFeatures under its ID. The lines of one characteristic are the
    ''' index range Start..Ende from SatzNr_PM, and each line has a text and a level, Ebene.
    ''' Sections such as tolerance:, referenceA: or specialFunctions: open at a header line.
    ''' They stay open while later lines are at least one level deeper than the header, and the
    ''' first shallower line closes them. Formula, mean-value, pre/post parameter, comment,
    ''' user-attribute, loop, filter and outlier rows are written once a characteristic is
    ''' finished, with fields joined by Chr(20). An exception ends the whole run, and
    ''' CheckFeatures then keeps only the characteristics stored before it.
    ''' </summary>
    Private Sub LesePMs(ct As CancellationToken)
        ' Everything for all characteristics runs inside one Try, so the first exception stops the
        ' rest of the run. The writers used below (FormulaWriter, MeanValueWriter, PostPreWriter,
        ' CommentWriter, UserAttributeWriter, LoopWriter, FilterWriter, OutlierWriter) must be
        ' usable when this method starts. Rows are written while each characteristic is being
        ' finished, and the only close shown here is OutputFiles("close") after the loop.
        Try
            Dim ID As String
            Dim PM As PM_Data
            ID = ""
            PM = New PM_Data
            ' CheckFeatures is replaced with a new dictionary rather than cleared, so every run
            ' starts empty and the results of an earlier run are dropped. After the loop its count
            ' becomes MeasurementPlan.AnzahlPM, so the count always matches the characteristics
            ' stored in this run.
            CheckFeatures = New Dictionary(Of String, PM_Data)

            ' Characteristics are handled in the order of PM_Reihenfolge. Every row written to the
            ' output writers for one ID therefore comes before the rows of the next ID, and the
            ' rows of one ID are grouped per writer. An empty PM_Reihenfolge leaves CheckFeatures
            ' empty and sets AnzahlPM to 0, and the output files are still closed.
            For z = 0 To PM_Reihenfolge.Count - 1
                ' Cancellation is checked only here, once per characteristic and before its lines
                ' are read. A characteristic that is already being parsed is finished, written and
                ' stored. Exit For then leaves the loop, and AnzahlPM and the closing of the
                ' output files still run, so a cancelled run ends with a consistent but shorter
                ' CheckFeatures.
                If ct.IsCancellationRequested Then
                    Exit For
                End If
                ID = PM_Reihenfolge(z).ID
                ' A fresh PM is made for every entry, even for an ID with no block in SatzNr_PM.
                ' These four sub-objects exist on every stored PM, whether or not its lines are
                ' parsed, so code that reads PositionData, BorePatternData, ProjectedTolerance or
                ' SpecialFunctions never meets Nothing for a PM from this method.
                PM = New PM_Data
                PM.PositionData = New Position_DEF
                PM.BorePatternData = New BorePattern_DEF
                PM.ProjectedTolerance = New ProjectedTolerance_DEF
                PM.SpecialFunctions = New List(Of SpecialFunctions_DEF)

                ' SF collects the keys of one special-function block. A new SF is made at each
                ' omDefPCS header, and it is added to PM.SpecialFunctions only when the line that
                ' closes that header's block is reached. An SF whose block has not closed by Ende
                ' is therefore not added.
                Dim SF As SpecialFunctions_DEF
                SF = New SpecialFunctions_DEF

                ' p and p_prn are parallel Object arrays with slots 0 to 100. p_prn(0) holds the
                ' number of queued formula entries. Entry n keeps its kind (UpperTol, TolValue,
                ' LowerTol, Comment, nominal, actual) in p_prn(n) and its formula or comment text
                ' in p(n). Both arrays are created again before the lines are parsed.
                Dim p(100), p_prn(100)
                Dim zeile As String = ""
                ' ok is declared per characteristic and starts False, so an evaltype: line before
                ' the first identifier: line of the checked element or of a reference is kept in
                ' PM_5 but not written through Schreibe_Auswertedaten.
                Dim ok As Boolean = False
                Dim TolArtTemp As String = ""
                ' FeatureElement and FE_Ebene track the featureElement: section. Only while
                ' FeatureElement is True are mmcType: and evaluation: lines stored on FeatureInfo,
                ' LocationAngularity and PM.Evaluation rather than on the primary, secondary or
                ' tertiary feature info.
                Dim FeatureElement As Boolean = False
                Dim FE_Ebene As Integer = 0
                ' The two temp reference-system levels use 0 for a closed section, while the
                ' section levels below use -1. They store the header's own level, not level plus
                ' one, and the scans that use them stop at the first line whose level is below it.
                Dim RefSystem_schleifentiefe As Integer = 0
                Dim RefSystem_templevel As Integer = 0
                ' Each section level below is -1 while its section is closed. At a header it
                ' becomes the header's level plus one, and later lines are tested against it; a
                ' line with a smaller Ebene closes the section. Example: tolerance: at level 3
                ' gives 4, so lines at level 4 and deeper belong to it and the first line at level
                ' 3 or less closes it.
                Dim ToleranceLevel As Integer = -1
                Dim PlotObjectLevel As Integer = -1
                Dim RefA As Integer = -1
                Dim RefB As Integer = -1
                Dim RefC As Integer = -1
                Dim RefD As Integer = -1
                Dim RefE As Integer = -1
                ' Element1Level is shared by references A, B and C. While it is positive,
                ' identifier lines in those blocks do not change the datum names. It is cleared by
                ' the first line below it in whichever reference block is open at that point.
                Dim Element1Level As Integer = -1
                ' LastLevelProjectedTolerance and LastLevelSpecialFunctions store header level
                ' plus one, like ToleranceLevel. LastLevelFT, LastLevelFR and LastLevelFRwP store
                ' the special-function header's own level, so their blocks include lines at the
                ' header's level.
                Dim LastLevelProjectedTolerance As Integer = -1
                Dim LastLevelSpecialFunctions As Integer = -1
                Dim LastLevelFT As Integer = -1
                Dim LastLevelFR As Integer = -1
                Dim LastLevelFRwP As Integer = -1

                ' index8 and index9 hold the lowercased key and value of zone lines, and Snr holds
                ' the space-separated parts of a zone point line.
                Dim index8, index9 As String
                Dim Snr() As String

                ' Only IDs with a line block in SatzNr_PM are parsed. For any other ID nothing is
                ' parsed and zeile stays "", so its stored TolArt is empty. PM_5 and PM_6 are not
                ' reset on that path either, so the eval type stored for it is whatever they still
                ' hold from the previous characteristic, or Geometry.EvalType when that is empty.
                If SatzNr_PM.ContainsKey(ID) Then
                    ' key is the ID under which Schreibe_Auswertedaten records every evaluation
                    ' setting found in this block: the checked element, reference elements, eval
                    ' types, filter and outlier values.
                    Dim key = ID
                    Dim start, ende As Integer
                    ' Start and Ende are indexes into Insp_ControllFeatures, or into
                    ' Insp_ConstructedGeo for text elements. Both ends are read by the line loop
                    ' below, so Ende is the last line of the block, not one past it.
                    start = SatzNr_PM(ID).Start
                    ende = SatzNr_PM(ID).Ende

                    ' Sort_PM tells whether the shared filter and outlier keys belong to the
                    ' filter or the outlier block, and it starts empty. pos, lang and
                    ' pos_klammer_auf are scratch positions from InStr, where 0 means not found.
                    Dim Sort_PM As String = ""
                    Dim pos As Integer = 0
                    Dim lang As Integer = 0
                    Dim pos_klammer_auf As Integer = 0

                    ' MittelwertElemente and the two datum reference-system names are set before
                    ' the range check below. So even a PM whose block fails that check gets an
                    ' empty mean-value list and empty reference-system names instead of unset
                    ' values.
                    PM.MittelwertElemente = New List(Of String)
                    PM.PositionData.PrimaryDatumReferenceSystem = ""
                    PM.PositionData.PrimaryDatumNominalReferenceSystem = ""

                    ' The block is parsed only when Start is above 0 and Ende is above Start. A
                    ' block at index 0, or one of a single line such as Start 7 and Ende 7, is not
                    ' parsed: PM_5 and PM_6 are not reset, no rows are written, and zeile stays
                    ' "", so the stored TolArt is empty.
                    If Val(start) > 0 And Val(ende) > Val(start) Then
                        Dim lang_CF As Integer
                        ' TolArtTemp is reset here and set only once, after the line loop, from
                        ' the type before any label mapping.
                        TolArtTemp = ""
                        ' PM_5 and PM_6 live outside this method and are reused for every
                        ' characteristic, so each field is cleared here before the next one is
                        ' read. PM_5 keeps the first value found for most filter and outlier
                        ' keys and is later turned into display text. PM_6 takes every value
                        ' found, replaces "default" with the value from AuswerteDaten_, and is
                        ' written at once through Schreibe_Auswertedaten.
                        PM_5.EvalType = ""
                        PM_5.Evaluation = ""
                        PM_5.DefaultEvalType = ""
                        PM_5.AuswerteArt = ""
                        PM_5.Filter = ""
                        PM_5.FilterArt = ""
                        PM_5.FilterTyp = ""
                        PM_5.Wellenlaenge = ""
                        PM_5.WellenlaengeBis = ""
                        PM_5.WellenTyp = ""
                        PM_5.AnzahlWellen = ""
                        PM_5.AnzahlWellenBis = ""
                        PM_5.AusreisserFaktorInnerhalb = ""
                        PM_5.AusreisserFaktorAusserhalb = ""
                        PM_5.AusreisserTyp = ""
                        PM_5.Ausreisser = ""
                        PM_5.AusreisserBereich = ""
                        PM_5.AusreisserWellenlaenge = ""
                        PM_5.AusreisserWellenlaengeBis = ""
                        PM_5.AusreisserAnzahlWellen = ""
                        PM_5.AusreisserAnzahlWellenBis = ""
                        PM_5.ConnectSegments = ""
                        PM_5.Iteration = ""
                        PM_5.Userattribute = ""
                        PM_5.Quality = ""

                        PM_6.EvalType = ""
                        PM_6.Evaluation = ""
                        PM_6.DefaultEvalType = ""
                        PM_6.AuswerteArt = ""
                        PM_6.Filter = ""
                        PM_6.FilterArt = ""
                        PM_6.FilterTyp = ""
                        PM_6.Wellenlaenge = ""
                        PM_6.WellenlaengeBis = ""
                        PM_6.WellenTyp = ""
                        PM_6.AnzahlWellen = ""
                        PM_6.AnzahlWellenBis = ""
                        PM_6.AusreisserFaktorInnerhalb = ""
                        PM_6.AusreisserFaktorAusserhalb = ""
                        PM_6.AusreisserTyp = ""
                        PM_6.Ausreisser = ""
                        PM_6.AusreisserBereich = ""
                        PM_6.AusreisserWellenlaenge = ""
                        PM_6.AusreisserWellenlaengeBis = ""
                        PM_6.AusreisserAnzahlWellen = ""
                        PM_6.AusreisserAnzahlWellenBis = ""
                        PM_6.ConnectSegments = ""
                        PM_6.Iteration = ""
                        PM_6.Userattribute = ""


                        ' Defaults for the PM. BorePattern starts as "false", so it is "true" only
                        ' when a borePattern: line says so. The text fields start empty, and the
                        ' code after the loop relies on that: TolO and TolU are filled from Tolpm
                        ' only while they are still "".
                        PM.AngleMode = ""
                        PM.BorePattern = "false"
                        PM.TolArt = ""
                        PM.TolArt_OM = ""
                        PM.LocationAngularity = New Angularity_DEF
                        PM.FeatureInfo = New FeatureElement_DEF
                        PM.PrimaryFeatureInfo = New FeatureElement_DEF
                        PM.SecondaryFeatureInfo = New FeatureElement_DEF
                        PM.TertiaryFeatureInfo = New FeatureElement_DEF

                        PM.x = ""
                        PM.y = ""
                        PM.Z = ""
                        PM.D = ""
                        PM.TolO = ""
                        PM.TolU = ""
                        PM.RefA = ""
                        PM.RefB = ""
                        PM.RefC = ""
                        PM.RefD = ""
                        PM.RefE = ""
                        PM.RefF = ""
                        PM.RefSystem = ""
                        PM.Delta = ""
                        PM.SollWert = ""
                        PM.Tolpm = ""
                        PM.Strategie = ""
                        PM.DeltaType = ""
                        PM.ToleranceZone = ""
                        PM.Evaluation = ""
                        PM.IO = ""
                        PM.DistanceBetween1 = ""
                        PM.DistanceBetween2 = ""
                        PM.DistanceDeterminedFrom1 = ""
                        PM.DistanceDeterminedFrom2 = ""

                        ' PM.Text collects display texts of text elements only; the general branch
                        ' never adds to it.
                        PM.Text = New List(Of String)

                        ' These four hold text but are declared as Object. They start as "" so
                        ' that the Left, LCase and Trim calls after the loop still work when the
                        ' matching key line was never met. KeyForLabel then decides whether the
                        ' type is replaced by a label.
                        Dim KeyForLabel As Object
                        Dim MerkmalTyp As Object
                        Dim nominal2 As Object
                        Dim Symbol As Object
                        MerkmalTyp = ""
                        KeyForLabel = ""
                        Symbol = ""
                        nominal2 = ""

                        ' mParameterSetString is "1" until the first nominal: line of the
                        ' characteristic. After that line, neither nominal: nor nominal ' ->'
                        ' lines are read, so the first nominal wins and no formula nominal after
                        ' it is queued.
                        Dim mParameterSetString As String = "1"
                        ' Recreating p and p_prn drops the formula entries of the previous
                        ' characteristic. Setting p_prn(0) to 0 makes the first entry go to slot
                        ' 1, and the output loops run from 1 to p_prn(0), so with no entry they
                        ' write nothing.
                        p = New Object(100) {}
                        p_prn = New Object(100) {}
                        p_prn(0) = 0
                        ' mCYCMode starts as "", so controlFeature: lines are collected as
                        ' mean-value elements only after an omCFAverage line of this
                        ' characteristic.
                        Dim mCYCMode As String = ""
                        ' Counter and list are reset together, so each characteristic counts only
                        ' its own mean-value elements and writes rows only for them.
                        PM.MittelwertElementZaehler = 0
                        ' PM_5.BezugsSystem is cleared here because the quoted referenceSystem:
                        ' handler copies it into PM.BezugsSystem and the bore-pattern name even
                        ' when no closing quote is found. Such a line then gives "" instead of the
                        ' previous characteristic's name.
                        PM_5.BezugsSystem = ""
                        ' "J" until the first comment of a characteristic has been read in the
                        ' general branch; later comment: lines there are not read.
                        Dim KommentarMode As String = "J"
                        PM.PM_Kommentar = New List(Of String)
                        ' Slot 0 holds the number of comment lines as text. It stays "0" when
                        ' no comment is found, and it is written as the first comment row of
                        ' the ID.
                        PM.PM_Kommentar.Add("0")

                        ' GDT_Zone is filled only by a zone: block and is then corrected per zone
                        ' type after the loop; characteristics without a zone keep an empty one.
                        PM.GDT_Zone = New GDT_Zone_DEF

                        ' FormulaOrDialog and QuestionStr are stored on the PM as read; of these,
                        ' only nominal2, read from the same formulaOrDialog: line, affects
                        ' Strategie.
                        PM.FormulaOrDialog = ""
                        PM.QuestionStr = ""

                        ' Filter_gefunden is declared outside this method and reset per
                        ' characteristic. It marks that PM_5.Filter already holds the first
                        ' filter: value, so later filter: lines update only PM_6 and the written
                        ' value.
                        Filter_gefunden = "N"
                        Filter_gefunden = "N"
                        ' These flags are local to the characteristic and use "N" and "J". Most
                        ' make PM_5 keep the first value of a key for the display text.
                        ' FilterFound and AusreisserFound instead note whether AuswerteDaten_
                        ' already held a filter or outlier before a lookup.
                        Dim FilterFound As String = "N"
                        Dim WavelengthFound As String = "N"
                        Dim WavelengthToFound As String = "N"
                        Dim AnzahlWellenFound As String = "N"
                        Dim AnzahlWellenToFound As String = "N"
                        Dim ConnectSegmentsFound As String = "N"
                        Dim AusreisserFaktorInnenFound As String = "N"
                        Dim AusreisserFaktorAussenFound As String = "N"
                        Dim AusreisserWellenlaengeFound As String = "N"
                        Dim AusreisserWellenlaengeBisFound As String = "N"
                        Dim AusreisserAnzahlWellenFound As String = "N"
                        Dim AusreisserAnzahlWellenBisFound As String = "N"
                        Dim AnzahlNachbarnFound As String = "N"
                        Dim IterationsFound As String = "N"
                        Dim AusreisserFound As String = "N"
                        Dim ModeFound As String = "N"

                        Probe_gefunden = "N"
                        ProbeName_gefunden = "N"

                        ' NoneTolupperFound and NoneTolLowerFound stop later limit lines from
                        ' replacing the "-" mark. The flags with 2 make each none-tolerance line
                        ' act only once per characteristic.
                        Dim NoneTolLower2Found As String = "N"
                        Dim NoneTolUpper2Found As String = "N"
                        Dim NoneTolLowerFound As String = "N"
                        Dim NoneTolupperFound As String = "N"

                        ' CF_Par holds the current line with # removed and trimmed. Handlers that
                        ' consume value lines overwrite it, so checks further down in the same
                        ' pass see the consumed line rather than the key line. LastLevel holds the
                        ' zone: header level.
                        Dim CF_Par As String = ""
                        Dim LastLevel As Integer = -1
                        ' RefA_Found to RefE_Found make the first identifier of each reference
                        ' block the one kept in PM.RefB to PM.RefF; later identifiers in the same
                        ' block do not replace it.
                        Dim RefA_Found As Boolean = False
                        Dim RefB_Found As Boolean = False
                        Dim RefC_Found As Boolean = False
                        Dim RefD_Found As Boolean = False
                        Dim RefE_Found As Boolean = False

                        ' rowout is the value a formula replaces, written as the last column of
                        ' its formula row. It is cleared for each entry, so Comment entries write
                        ' an empty value.
                        Dim rowout As String = ""

                        ' zeile becomes the stored TolArt at the very end. It stays "" unless set
                        ' for text elements or after the name mapping, so an empty zeile means an
                        ' empty stored type.
                        zeile = ""

                        ' The type stored in SatzNr_PM picks the parser. Text elements keep
                        ' only comments and display texts; every other type goes through the
                        ' general key parser.
                        Select Case LCase(SatzNr_PM(ID).Type)
                            ' Text elements take their lines from Insp_ConstructedGeo, not
                            ' Insp_ControllFeatures. None of the evaluation, tolerance, reference
                            ' or formula keys are read for them, only comments and display texts.
                            Case "textelement"
                                ' -1 in both means that no display text is open. lang_CF is the
                                ' column where the text starts, and pos_klammer_auf is the closing
                                ' quote, or 0 when the text continues on the next line.
                                lang_CF = -1
                                pos_klammer_auf = -1
                                ' Text elements keep this row text, which becomes their stored
                                ' TolArt at the end. They never get a mapped type, so no
                                ' output rows are written for them here.
                                zeile = "TextElement"
                                ' cf_nr runs from Start to Ende. The comment reader below moves it
                                ' ahead itself, and the Next then continues after the last comment
                                ' line, so those lines are not checked again for texts.
                                For cf_nr = Val(start) To Val(ende) 'zeilen für PM
                                    ' # characters are removed before trimming, so they never
                                    ' reach a comment or display text.
                                    CF_Par = Trim(Insp_ConstructedGeo(cf_nr).Text.Replace("#", ""))
                                    ' A comment starts with "comment: '". If the closing quote
                                    ' is on the same line, the text between the quotes is
                                    ' taken. Otherwise the rest of the line is the first
                                    ' comment line, and following lines are added until one
                                    ' holds a quote. Slot 0 ends up as the number of text
                                    ' lines: "comment: 'ab" followed by "cd'" gives "2", "ab",
                                    ' "cd".
                                    Select Case LCase(Left(CF_Par, 10))
                                        Case "comment: '"
                                            ' lang becomes the position of the closing quote, or 0
                                            ' when the comment continues on later lines. Searching
                                            ' from column 11 skips the opening quote at column 10.
                                            lang = InStr(11, CF_Par, "'")
                                            If lang = 0 Then
                                                ' Right with Len minus 10 keeps everything after the
                                                ' opening quote: "comment: 'ab" gives "ab" as the
                                                ' first line.
                                                PM.PM_Kommentar.Add(Right(CF_Par, Len(CF_Par) - 10))
                                                PM.PM_Kommentar(0) = "1"
                                                ' i counts the comment lines: 1 is the first line
                                                ' and each pass adds one continuation line. Because
                                                ' cf_nr is the outer loop variable, the lines
                                                ' consumed here are not read again by the outer
                                                ' loop. After 500 lines the comment stops whether or
                                                ' not a quote was found.
                                                For i = 2 To 500
                                                    cf_nr = cf_nr + 1
                                                    ' Continuation lines are trimmed on the right only,
                                                    ' so their leading spaces stay in the comment.
                                                    CF_Par = RTrim(Insp_ConstructedGeo(cf_nr).Text.Replace("#", ""))
                                                    lang = InStr(CF_Par, "'")
                                                    ' Str puts a space before numbers that are not
                                                    ' negative, which Trim removes: Str(2) gives " 2",
                                                    ' and the count stored is "2".
                                                    PM.PM_Kommentar(0) = Trim(Str(i))
                                                    If lang = 0 Then
                                                        PM.PM_Kommentar.Add(CF_Par)
                                                    Else
                                                        ' The text before the closing quote is the last
                                                        ' comment line; anything after the quote on that
                                                        ' line is dropped.
                                                        PM.PM_Kommentar.Add(Left(CF_Par, lang - 1))
                                                        Exit For
                                                    End If
                                                Next
                                            Else
                                                PM.PM_Kommentar(0) = "1"
                                                ' Example: "comment: 'ab'" has its closing quote at
                                                ' 13, so Mid(CF_Par, 11, 2) stores "ab" and the
                                                ' count is "1".
                                                PM.PM_Kommentar.Add(Mid(CF_Par, 11, lang - 11))
                                            End If
                                            ' In text elements KommentarMode is set but never
                                            ' tested. So every comment: line here appends its
                                            ' lines after the earlier ones and sets slot 0 to its
                                            ' own line count.
                                            KommentarMode = ""
                                            ' A blank first comment line clears the count, so
                                            ' the ID gets an empty count row.
                                            If Trim(PM.PM_Kommentar(1)) = "" Then PM.PM_Kommentar(0) = ""
                                    End Select

                                    ' "string: '" and "protocoltext: '" start a display text;
                                    ' lang_CF is the column right after the opening quote.
                                    Select Case LCase(Left(CF_Par, 9))
                                        Case "string: '"
                                            ' Example: "string: 'abc'" gives lang_CF 10 and a
                                            ' closing quote at 13, so Mid(CF_Par, 10, 3) adds
                                            ' "abc".
                                            lang_CF = 10
                                            pos_klammer_auf = InStr(lang_CF, CF_Par, "'")
                                    End Select

                                    Select Case LCase(Left(CF_Par, 15))
                                        Case "protocoltext: '"
                                            ' protocolText: with its quote is 15 characters, so
                                            ' the text starts at column 16. The 9-character
                                            ' string: check above cannot match such a line.
                                            lang_CF = 16
                                            pos_klammer_auf = InStr(lang_CF, CF_Par, "'")
                                    End Select

                                    If lang_CF > 0 And pos_klammer_auf > 0 Then
                                        ' An empty pair of quotes gives a length of 0 and adds
                                        ' nothing, while the text still counts as ended.
                                        If pos_klammer_auf - lang_CF > 0 Then
                                            PM.Text.Add(Mid(CF_Par, lang_CF, pos_klammer_auf - lang_CF))
                                        End If
                                        ' Resetting lang_CF ends this text, so the continuation
                                        ' branch below does not also run for the same line.
                                        lang_CF = -1
                                    End If

                                    ' Without a closing quote the text goes on over the
                                    ' following lines. This line and each following line
                                    ' become separate PM.Text entries with quotes and ")"
                                    ' removed. The first line containing a quote is added and
                                    ' ends the text, and a line holding only the closing quote
                                    ' adds nothing.
                                    If lang_CF > 0 And pos_klammer_auf <= 0 Then
                                        ' Example: "string: 'ab" followed by "cd')" adds "ab" from
                                        ' the first line and "cd" from the second, and the quote
                                        ' on the second line ends the text.
                                        If Trim(Mid(CF_Par, lang_CF).Replace(")", "")) <> "'" Then
                                            PM.Text.Add(Mid(CF_Par, lang_CF).Replace("'", "").Replace(")", ""))
                                        End If

                                        ' On the first line of a text the search starts just after
                                        ' the opening quote and finds nothing, which is what keeps
                                        ' the text open. On later lines it searches from column 1.
                                        pos_klammer_auf = InStr(lang_CF, CF_Par, "'")
                                        ' Continuation lines are read from column 1.
                                        lang_CF = 1
                                        If pos_klammer_auf > 0 Then
                                            lang_CF = -1
                                            pos_klammer_auf = -1
                                        End If
                                    End If

                                Next

                            Case Else
                                ' Handlers below move cf_nr forward themselves to consume
                                ' value lines, and the Next carries on after the last consumed
                                ' line. All Select blocks run on the same line in turn, so one
                                ' line can be handled by more than one of them.
                                For cf_nr = Val(start) To Val(ende) 'zeilen für PM
                                    ' The type check below fires only when the loop stands exactly
                                    ' on the third line of the block. If a handler on the first
                                    ' two lines moved cf_nr past that line, MerkmalTyp stays ""
                                    ' and, for a non-absolute characteristic, the type then comes
                                    ' only from the label.
                                    CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))

                                    'Spezielle Anpassung
                                    If cf_nr - Val(start) = 2 Then
                                        ' When the third line of the block is only "(", the
                                        ' type is taken from the line two further down.
                                        If CF_Par = "(" Then
                                            ' Both the "(" line and the line after it are skipped,
                                            ' and CF_Par is read again, so the later checks in
                                            ' this pass also see the type line.
                                            cf_nr = cf_nr + 2
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                        End If

                                        ' Drops the first four characters; the rest is the
                                        ' characteristic type, which is mapped into TolArt
                                        ' after the loop.
                                        MerkmalTyp = Right(CF_Par, Len(CF_Par) - 4)

                                    End If


                                    'Versionen behandlung
                                    Select Case LCase(CF_Par)
                                        ' omCFPlot turns mean-value mode off and omCFAverage
                                        ' turns it on. Only while it is on are controlFeature:
                                        ' lines collected as mean-value elements.
                                        Case "omcfplot"
                                            mCYCMode = ""
                                    End Select
                                    Select Case LCase(CF_Par)
                                        Case "omcfaverage"
                                            mCYCMode = "OK"
                                    End Select

                                    'geometrie Art festlegen Geometireelement übertragen
                                    Select Case LCase(CF_Par)
                                        Case "tolerance:"
                                            ' Inside a plot object a tolerance: header is
                                            ' ignored, so tolerance lines there never fill TolO
                                            ' or TolU.
                                            If PlotObjectLevel <= 0 Then
                                                ' Header level plus one is the first level inside
                                                ' the section. The section closes at the first line
                                                ' below that level, which is checked at the end of
                                                ' the tolerance block.
                                                ToleranceLevel = (Insp_ControllFeatures(cf_nr).Ebene + 1)
                                                ' Only the index moves; CF_Par still holds the
                                                ' header text. The Next then steps once more, so the
                                                ' line right after the header is never parsed.
                                                cf_nr = cf_nr + 1
                                            End If
                                        Case "plotobject:"
                                            ' A plot object opens like a tolerance section, at the
                                            ' header level plus one, and likewise skips the line
                                            ' right after the header.
                                            PlotObjectLevel = (Insp_ControllFeatures(cf_nr).Ebene + 1)
                                            cf_nr = cf_nr + 1
                                    End Select

                                    Select Case LCase(CF_Par)
                                        Case "evaluation:"
                                            ' Reads the value line without consuming it, so the
                                            ' feature and reference checks further down still
                                            ' see the evaluation: header.
                                            PM_5.Evaluation = Trim(Insp_ControllFeatures(cf_nr + 1).Text.Replace("#", ""))
                                            ' AuswerteDaten_ is filled by Suche_AuswerteDaten, so
                                            ' "default" takes the evaluation of the element that
                                            ' was looked up last. PM_5.Evaluation is used after
                                            ' the loop only to set the eval type to gauss for
                                            ' omGeoCurve.
                                            If Trim(LCase(PM_5.Evaluation)) = "default" Then
                                                PM_5.Evaluation = AuswerteDaten_.Evaluation
                                            End If
                                    End Select

                                    Select Case LCase(Left(CF_Par, 14))
                                        Case "questionstr: '"
                                            ' The whole line, key and opening quote included, is
                                            ' passed to ReadValue.
                                            PM.QuestionStr = ReadValue(CF_Par)
                                    End Select

                                    Select Case LCase(CF_Par)
                                        Case "formulaordialog:"
                                            ' Reads the value line without consuming it. The
                                            ' formulaOrDialog: check further down reads the same
                                            ' line again into nominal2 and does move past it.
                                            PM.FormulaOrDialog = Trim(Insp_ControllFeatures(cf_nr + 1).Text.Replace("#", ""))
                                    End Select

                                    Select Case Trim(LCase(CF_Par))
                                        ' The zone key is compared after Trim, so surrounding
                                        ' spaces do not matter. lang, index8 and index9 are reset
                                        ' for each zone block.
                                        Case "zone:"
                                            index8 = ""
                                            index9 = ""
                                            lang = 0

                                            ' The zone: block is read in one go: this inner loop
                                            ' moves cf_nr itself. It stops after the first line
                                            ' whose level is below that of the zone: header.
                                            ' That line is still parsed here, and it stays in
                                            ' CF_Par, so the checks below also see it in this
                                            ' pass.
                                            LastLevel = Val(Insp_ControllFeatures(cf_nr).Ebene)
                                            ' zone_nr only bounds the number of passes. The line
                                            ' index is cf_nr, which each pass moves ahead by one
                                            ' line, or by two for typeOfEval: and typeOfOutput:,
                                            ' whose values sit on the following line.
                                            For zone_nr = cf_nr To Val(ende)
                                                cf_nr = cf_nr + 1
                                                CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                                ' lang is the first colon of the line. Lines without
                                                ' one are checked for the point form instead.
                                                lang = InStr(CF_Par, ":")
                                                index8 = ""
                                                If lang > 0 Then

                                                    ' index8 is the lowercased key including its colon,
                                                    ' and index9 the lowercased value without ")".
                                                    index8 = Left(LCase(CF_Par), lang)
                                                    ' Example: "overlap: true)" gives index8 "overlap:"
                                                    ' and index9 "true"; the ")" is dropped from the
                                                    ' value.
                                                    index9 = Trim(Mid(LCase(CF_Par), lang + 1).Replace(")", ""))
                                                    Select Case index8
                                                        Case "overlap:"
                                                            PM.GDT_Zone.Overlapping = index9
                                                        Case "criticalangle:"
                                                            ' The critical angle is passed to WinkelAusBogenMass
                                                            ' with 10 as its second argument; the critical
                                                            ' radius below is formatted by FormatVal.
                                                            PM.GDT_Zone.criticalAngle = WinkelAusBogenMass(index9, 10)
                                                        Case "criticalradius:"
                                                            PM.GDT_Zone.criticalRadius = FormatVal(index9)
                                                        Case "typeofeval:"
                                                            ' The evaluation and output types are on the next
                                                            ' line and keep their original case. They are
                                                            ' renamed per zone type after the loop.
                                                            cf_nr = cf_nr + 1
                                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                                            PM.GDT_Zone.EvaluationType = CF_Par
                                                        Case "typeofoutput:"
                                                            cf_nr = cf_nr + 1
                                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                                            PM.GDT_Zone.TypeOfOutput = CF_Par
                                                    End Select
                                                Else
                                                    ' Lines without a colon that start with "point"
                                                    ' carry the two partial limits, split on single
                                                    ' spaces. "point 2 3.5)" gives " 2" and " 3.5",
                                                    ' since Str puts a space before values that are not
                                                    ' negative. A doubled space shifts the fields.
                                                    index8 = Trim(LCase(Left(CF_Par, 5)))
                                                    If index8 = "point" Then

                                                        Snr = Split(CF_Par, " ")

                                                        ' The second and third space-separated parts are
                                                        ' read, so a point line needs at least three parts.
                                                        ' Val stops at the first character that cannot be
                                                        ' part of a number, and any comma in the Str result
                                                        ' is replaced by a dot.
                                                        PM.GDT_Zone.PartialLimit1 = Str(Val(Snr(1).Replace(")", ""))).Replace(",", ".")
                                                        PM.GDT_Zone.PartialLimit2 = Str(Val(Snr(2).Replace(")", ""))).Replace(",", ".")


                                                    End If

                                                End If

                                                ' The stop test uses the header's own level, not
                                                ' level plus one, so lines at the zone: header's
                                                ' level still belong to the zone block. Example:
                                                ' header at level 2, then lines at 3, 3, 2 and 1:
                                                ' the scan stops after the line at level 1.
                                                If Val(Insp_ControllFeatures(cf_nr).Ebene) < LastLevel Then
                                                    Exit For
                                                End If
                                            Next
                                    End Select


                                    Select Case LCase(CF_Par)
                                        ' The value of evaltype: is on the next line, which is
                                        ' consumed, so CF_Par now holds the value and not the key.
                                        Case "evaltype:"
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            PM_5.EvalType = CF_Par
                                            ' Maps the keyword to its canonical name and print
                                            ' text, LangString 55 to 61; any other value,
                                            ' "default" included, is kept as read.
                                            Select Case LCase(PM_5.EvalType)
                                                Case "gauss"
                                                    PM_5.EvalType = "Gauss"
                                                    ' PRN_.EvalType is shared and keeps the print text
                                                    ' of the eval type mapped last; the final mapping
                                                    ' after the loop sets it again.
                                                    PRN_.EvalType = LangString(55)
                                                Case "l1"
                                                    PM_5.EvalType = "Amount-Element"
                                                    PRN_.EvalType = LangString(56)
                                                Case "minimum"
                                                    PM_5.EvalType = "Minimum"
                                                    PRN_.EvalType = LangString(57)
                                                Case "minimummaterial"
                                                    PM_5.EvalType = "Minimummaterial"
                                                    PRN_.EvalType = LangString(58)
                                                Case "maximummaterial"
                                                    PM_5.EvalType = "Maximummaterial"
                                                    PRN_.EvalType = LangString(59)
                                                Case "mcc"
                                                    PM_5.EvalType = "mcc"
                                                    PRN_.EvalType = LangString(60)
                                                Case "mic"
                                                    PM_5.EvalType = "mic"
                                                    PRN_.EvalType = LangString(61)

                                            End Select

                                            ' ok is True only after an identifier: line of the
                                            ' feature element or of a reference, and only until
                                            ' the next line starting with "element". An eval
                                            ' type met outside that window stays in PM_5 but is
                                            ' not written.
                                            If ok = True Then
                                                ' "default" takes eval type, default eval type,
                                                ' filter and outlier from AuswerteDaten_, as left by
                                                ' the last Suche_AuswerteDaten call. Filter and
                                                ' outlier are written only when not blank.
                                                If Trim(LCase(PM_5.EvalType)) = "default" Then
                                                    ' PM_6 takes the eval type the last lookup left in
                                                    ' AuswerteDaten_ and maps it the same way,
                                                    ' overwriting PRN_.EvalType with its print text.
                                                    PM_6.EvalType = AuswerteDaten_.EvalType
                                                    Select Case LCase(PM_6.EvalType)
                                                        Case "gauss"
                                                            PM_6.EvalType = "Gauss"
                                                            PRN_.EvalType = LangString(55)
                                                        Case "l1"
                                                            PM_6.EvalType = "Amount-Element"
                                                            PRN_.EvalType = LangString(56)
                                                        Case "minimum"
                                                            PM_6.EvalType = "Minimum"
                                                            PRN_.EvalType = LangString(57)
                                                        Case "minimummaterial"
                                                            PM_6.EvalType = "Minimummaterial"
                                                            PRN_.EvalType = LangString(58)
                                                        Case "maximummaterial"
                                                            PM_6.EvalType = "Maximummaterial"
                                                            PRN_.EvalType = LangString(59)
                                                        Case "mcc"
                                                            PM_6.EvalType = "mcc"
                                                            PRN_.EvalType = LangString(60)
                                                        Case "mic"
                                                            PM_6.EvalType = "mic"
                                                            PRN_.EvalType = LangString(61)

                                                    End Select

                                                    ' With "default", EVALTYPE, DEFAULTEVALTYPE and any
                                                    ' filter or outlier are written for key from the
                                                    ' lookup data, so these rows follow the element
                                                    ' whose identifier opened the window.
                                                    Schreibe_Auswertedaten(key, "EVALTYPE", PM_6.EvalType)

                                                    PM_6.DefaultEvalType = AuswerteDaten_.DefaultEvalType
                                                    Schreibe_Auswertedaten(key, "DEFAULTEVALTYPE", PM_6.DefaultEvalType)

                                                    PM_6.Filter = AuswerteDaten_.Filter
                                                    If Trim(PM_6.Filter) <> "" Then
                                                        Schreibe_Auswertedaten(key, "FILTER", PM_6.Filter)
                                                    End If
                                                    PM_6.Ausreisser = AuswerteDaten_.Ausreisser
                                                    If Trim(PM_6.Ausreisser) <> "" Then
                                                        Schreibe_Auswertedaten(key, "AUSREISSER", PM_6.Ausreisser)
                                                    End If
                                                Else
                                                    ' A non-default eval type is written in its mapped
                                                    ' form, so "gauss" is written as "Gauss"; an
                                                    ' unmapped value is written exactly as read.
                                                    Schreibe_Auswertedaten(key, "EVALTYPE", PM_5.EvalType)
                                                End If
                                            End If
                                    End Select

                                    Select Case LCase(CF_Par)
                                        ' defaultEvalType: is written whenever it appears, with no
                                        ' ok check and no "default" resolution. Its value line is
                                        ' consumed.
                                        Case "defaultevaltype:"
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            PM_5.DefaultEvalType = CF_Par
                                            Schreibe_Auswertedaten(key, "DEFAULTEVALTYPE", PM_5.DefaultEvalType)
                                    End Select

                                    'Schnittelemente
                                    Select Case LCase(CF_Par)
                                        ' These marker lines decide which block the following
                                        ' keys belong to. Both blocks use the same key names
                                        ' (method:, wavelength:, wavelengthTo:, nbOfWaves:,
                                        ' nbOfWavesTo:). Sort_PM stays set until the other
                                        ' marker appears, even after the block's lines end.
                                        Case "filter ' ->'"
                                            Sort_PM = "filter"
                                        Case "outlier ' ->'"
                                            Sort_PM = "ausreisser"
                                    End Select

                                    ' Sort_PM is "" until a marker line, so filter and outlier
                                    ' keys that come before the first marker are not read at all.
                                    Select Case Sort_PM
                                        Case "filter"
                                            Select Case LCase(Left(CF_Par, 7))
                                                Case "filter:"
                                                    ' PM_5 keeps the first filter: value. PM_6 and the
                                                    ' written value follow the latest one, with
                                                    ' "default" resolved. Later, only a PM_5.Filter of
                                                    ' exactly "true" produces the filter text and rows.
                                                    If Filter_gefunden = "N" Then
                                                        ' Example: "filter: true" gives "true": Right drops
                                                        ' the 7-character key, and Trim removes the space.
                                                        PM_5.Filter = Trim(Right(CF_Par, Len(CF_Par) - 7))
                                                        Filter_gefunden = "J"
                                                    End If
                                                    PM_6.Filter = Trim(Right(CF_Par, Len(CF_Par) - 7))
                                                    If Trim(LCase(PM_6.Filter)) = "default" Then
                                                        PM_6.Filter = AuswerteDaten_.Filter
                                                    End If
                                                    Schreibe_Auswertedaten(key, "FILTER", PM_6.Filter)
                                            End Select

                                            Select Case LCase(Left(CF_Par, 11))
                                                Case "wavelength:"
                                                    If WavelengthFound = "N" Then
                                                        ' PM_5 keeps the raw text, while PM_6 and the
                                                        ' written value go through WertFilter. After the
                                                        ' loop the display text shows only Val of
                                                        ' PM_5.Wellenlaenge.
                                                        PM_5.Wellenlaenge = Trim(Right(CF_Par, Len(CF_Par) - 11))
                                                        WavelengthFound = "J"
                                                    End If
                                                    PM_6.Wellenlaenge = WertFilter(Trim(Right(CF_Par, Len(CF_Par) - 11)))
                                                    If Trim(LCase(PM_6.Wellenlaenge)) = "default" Then
                                                        PM_6.Wellenlaenge = AuswerteDaten_.Wellenlaenge
                                                    End If
                                                    Schreibe_Auswertedaten(key, "WELLENLAENGE", PM_6.Wellenlaenge)
                                            End Select

                                            Select Case LCase(Left(CF_Par, 13))
                                                ' A wavelengthTo: line cannot match the 11-character
                                                ' wavelength: check above, since its first 11
                                                ' characters are "wavelengtht", not "wavelength:".
                                                ' In the same way nbOfWavesTo: never matches the
                                                ' 10-character nbOfWaves: check.
                                                Case "wavelengthto:"
                                                    If WavelengthToFound = "N" Then
                                                        PM_5.WellenlaengeBis = Trim(Right(CF_Par, Len(CF_Par) - 13))
                                                        WavelengthToFound = "J"
                                                    End If
                                                    PM_6.WellenlaengeBis = WertFilter(Trim(Right(CF_Par, Len(CF_Par) - 13)))
                                                    If Trim(LCase(PM_6.WellenlaengeBis)) = "default" Then
                                                        PM_6.WellenlaengeBis = AuswerteDaten_.WellenlaengeBis
                                                    End If
                                                    Schreibe_Auswertedaten(key, "WELLENLAENGE_BIS", PM_6.WellenlaengeBis)
                                            End Select

                                            Select Case LCase(Left(CF_Par, 10))
                                                ' nbOfWaves: follows the same pattern; the raw PM_5
                                                ' value is later shown through Val as the wave
                                                ' count.
                                                Case "nbofwaves:"
                                                    If AnzahlWellenFound = "N" Then
                                                        PM_5.AnzahlWellen = Trim(Right(CF_Par, Len(CF_Par) - 10))
                                                        AnzahlWellenFound = "J"
                                                    End If
                                                    PM_6.AnzahlWellen = WertFilter(Trim(Right(CF_Par, Len(CF_Par) - 10)))
                                                    If Trim(LCase(PM_6.AnzahlWellen)) = "default" Then
                                                        PM_6.AnzahlWellen = AuswerteDaten_.AnzahlWellen
                                                    End If
                                                    Schreibe_Auswertedaten(key, "Anzahl_Wellen", PM_6.AnzahlWellen)
                                            End Select

                                            Select Case LCase(Left(CF_Par, 12))
                                                Case "nbofwavesto:"
                                                    If AnzahlWellenToFound = "N" Then
                                                        PM_5.AnzahlWellenBis = Trim(Right(CF_Par, Len(CF_Par) - 12))
                                                        AnzahlWellenToFound = "J"
                                                    End If
                                                    PM_6.AnzahlWellenBis = WertFilter(Trim(Right(CF_Par, Len(CF_Par) - 12)))
                                                    If Trim(LCase(PM_6.AnzahlWellenBis)) = "default" Then
                                                        PM_6.AnzahlWellenBis = AuswerteDaten_.AnzahlWellenBis
                                                    End If
                                                    Schreibe_Auswertedaten(key, "ANZAHL_WELLEN_BIS", PM_6.AnzahlWellenBis)
                                            End Select

                                            'Filtertyp
                                            Select Case LCase(CF_Par)
                                                ' method:, type: and kindOfPass: take their value
                                                ' from the next line and overwrite PM_5 every time,
                                                ' unlike the keys that have a found flag.
                                                Case "method:"
                                                    ' method: is also a key of the outlier block, so
                                                    ' Sort_PM decides whether the next line becomes the
                                                    ' filter wave type or the outlier type.
                                                    cf_nr = cf_nr + 1
                                                    CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                                    PM_5.WellenTyp = CF_Par
                                                    PM_6.WellenTyp = CF_Par
                                                    If Trim(LCase(PM_6.WellenTyp)) = "default" Then
                                                        PM_6.WellenTyp = AuswerteDaten_.WellenTyp
                                                    End If
                                                    Schreibe_Auswertedaten(key, "WELLEN_TYP", PM_6.WellenTyp)
                                            End Select


                                            Select Case LCase(CF_Par)
                                                ' type: takes the filter type from the next line;
                                                ' after the loop a filter type of gauss is shown as
                                                ' "Gauss".
                                                Case "type:"
                                                    cf_nr = cf_nr + 1
                                                    CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                                    PM_5.FilterTyp = CF_Par
                                                    PM_6.FilterTyp = CF_Par
                                                    If Trim(LCase(PM_6.FilterTyp)) = "default" Then
                                                        PM_6.FilterTyp = AuswerteDaten_.FilterTyp
                                                    End If
                                                    Schreibe_Auswertedaten(key, "FILTER_TYP", PM_6.FilterTyp)
                                            End Select

                                            Select Case LCase(CF_Par)
                                                Case "kindofpass:"
                                                    ' kindOfPass: values band, low and high are turned
                                                    ' into LangString texts after the loop, and band
                                                    ' also extends the wave text with the upper wave
                                                    ' count.
                                                    cf_nr = cf_nr + 1
                                                    CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                                    PM_5.FilterArt = CF_Par
                                                    PM_6.FilterArt = CF_Par
                                                    If Trim(LCase(PM_6.FilterArt)) = "default" Then
                                                        PM_6.FilterArt = AuswerteDaten_.FilterArt
                                                    End If
                                                    Schreibe_Auswertedaten(key, "FILTER_ART", PM_6.FilterArt)
                                            End Select

                                            Select Case LCase(Left(CF_Par, 16))
                                                'SEGMENTE_VERBINDEN
                                                Case "connectsegments:"
                                                    If ConnectSegmentsFound = "N" Then
                                                        ' Only the exact text "true", after Trim, later
                                                        ' selects the LangString(92) ending of the filter
                                                        ' text; any other value shows "N".
                                                        PM_5.ConnectSegments = Trim(Right(CF_Par, Len(CF_Par) - 16))
                                                        ConnectSegmentsFound = "J"
                                                    End If
                                                    PM_6.ConnectSegments = Trim(Right(CF_Par, Len(CF_Par) - 16))
                                                    If Trim(LCase(PM_6.ConnectSegments)) = "default" Then
                                                        PM_6.ConnectSegments = AuswerteDaten_.ConnectSegments
                                                    End If
                                                    Schreibe_Auswertedaten(key, "SEGMENTE_VERBINDEN", PM_6.ConnectSegments)
                                            End Select

                                        ' The outlier block uses the same pattern as the filter
                                        ' block: PM_5 keeps the first value for the display text,
                                        ' while PM_6 follows each line and is written at once.
                                        Case "ausreisser"
                                            'Ausreisserelemente
                                            Select Case LCase(Left(CF_Par, 13))
                                                Case "factorinside:"
                                                    ' Example: "factorInside: 3" gives "3" for PM_5; the
                                                    ' display text and the outlier rows later use Val of
                                                    ' it.
                                                    If AusreisserFaktorInnenFound = "N" Then
                                                        PM_5.AusreisserFaktorInnerhalb = Trim(Right(CF_Par, Len(CF_Par) - 13))
                                                        AusreisserFaktorInnenFound = "J"
                                                    End If
                                                    PM_6.AusreisserFaktorInnerhalb = WertFilter(Trim(Right(CF_Par, Len(CF_Par) - 13)))
                                                    If Trim(LCase(PM_6.AusreisserFaktorInnerhalb)) = "default" Then
                                                        PM_6.AusreisserFaktorInnerhalb = AuswerteDaten_.AusreisserFaktorInnerhalb
                                                    End If

                                                    Schreibe_Auswertedaten(key, "AUSREISSERFAKTOR_I", PM_6.AusreisserFaktorInnerhalb)
                                            End Select

                                            Select Case LCase(Left(CF_Par, 14))
                                                Case "factoroutside:"
                                                    If AusreisserFaktorAussenFound = "N" Then
                                                        PM_5.AusreisserFaktorAusserhalb = Trim(Right(CF_Par, Len(CF_Par) - 14))
                                                        AusreisserFaktorAussenFound = "J"
                                                    End If
                                                    PM_6.AusreisserFaktorAusserhalb = WertFilter(Trim(Right(CF_Par, Len(CF_Par) - 14)))
                                                    If Trim(LCase(PM_6.AusreisserFaktorAusserhalb)) = "default" Then
                                                        PM_6.AusreisserFaktorAusserhalb = AuswerteDaten_.AusreisserFaktorAusserhalb
                                                    End If

                                                    Schreibe_Auswertedaten(key, "AUSREISSERFAKTOR_A", PM_6.AusreisserFaktorAusserhalb)
                                            End Select

                                            'Ausreisserfilter typ
                                            Select Case LCase(CF_Par)
                                                ' In the outlier block method: fills AusreisserTyp;
                                                ' its values lambda and waves then choose the form
                                                ' of the outlier display text.
                                                Case "method:"
                                                    cf_nr = cf_nr + 1
                                                    CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                                    PM_5.AusreisserTyp = CF_Par
                                                    PM_6.AusreisserTyp = CF_Par
                                                    If Trim(LCase(PM_6.AusreisserTyp)) = "default" Then
                                                        PM_6.AusreisserTyp = AuswerteDaten_.AusreisserTyp
                                                    End If
                                                    Schreibe_Auswertedaten(key, "AUSREISSER_TYP", PM_6.AusreisserTyp)
                                            End Select

                                            Select Case LCase(Left(CF_Par, 11))
                                                Case "wavelength:"
                                                    If AusreisserWellenlaengeFound = "N" Then
                                                        ' Unlike the filter block, the first outlier
                                                        ' wavelength is stored in PM_5 already passed
                                                        ' through WertFilter.
                                                        PM_5.AusreisserWellenlaenge = WertFilter(Trim(Right(CF_Par, Len(CF_Par) - 11)))
                                                        AusreisserWellenlaengeFound = "J"
                                                    End If
                                                    PM_6.AusreisserWellenlaenge = WertFilter(Trim(Right(CF_Par, Len(CF_Par) - 11)))
                                                    If Trim(LCase(PM_6.AusreisserWellenlaenge)) = "default" Then
                                                        PM_6.AusreisserWellenlaenge = AuswerteDaten_.AusreisserWellenlaenge
                                                    End If
                                                    Schreibe_Auswertedaten(key, "AUSREISSERWELLENLAEN", PM_6.AusreisserWellenlaenge)
                                            End Select

                                            Select Case LCase(Left(CF_Par, 13))
                                                Case "wavelengthto:"
                                                    If AusreisserWellenlaengeBisFound = "N" Then
                                                        PM_5.AusreisserWellenlaengeBis = Trim(Right(CF_Par, Len(CF_Par) - 13))
                                                        AusreisserWellenlaengeBisFound = "J"
                                                    End If
                                                    PM_6.AusreisserWellenlaengeBis = WertFilter(Trim(Right(CF_Par, Len(CF_Par) - 13)))
                                                    If Trim(LCase(PM_6.AusreisserWellenlaengeBis)) = "default" Then
                                                        PM_6.AusreisserWellenlaengeBis = AuswerteDaten_.AusreisserWellenlaengeBis
                                                    End If
                                                    Schreibe_Auswertedaten(key, "AUSREISSERWE_LENBIS", PM_6.AusreisserWellenlaengeBis)
                                            End Select

                                            Select Case LCase(Left(CF_Par, 10))
                                                Case "nbofwaves:"
                                                    If AusreisserAnzahlWellenFound = "N" Then
                                                        ' The first wave count is stored raw in PM_5, while
                                                        ' the To value below is stored through WertFilter.
                                                        ' Both reach the display text only through Val.
                                                        PM_5.AusreisserAnzahlWellen = Trim(Right(CF_Par, Len(CF_Par) - 10))
                                                        AusreisserAnzahlWellenFound = "J"
                                                    End If
                                                    PM_6.AusreisserAnzahlWellen = WertFilter(Trim(Right(CF_Par, Len(CF_Par) - 10)))
                                                    If Trim(LCase(PM_6.AusreisserAnzahlWellen)) = "default" Then
                                                        PM_6.AusreisserAnzahlWellen = AuswerteDaten_.AusreisserAnzahlWellen
                                                    End If

                                                    Schreibe_Auswertedaten(key, "AUSREISSERANZAHLWELL", PM_6.AusreisserAnzahlWellen)
                                            End Select
                                            Select Case LCase(Left(CF_Par, 12))
                                                Case "nbofwavesto:"
                                                    If AusreisserAnzahlWellenBisFound = "N" Then
                                                        PM_5.AusreisserAnzahlWellenBis = WertFilter(Trim(Right(CF_Par, Len(CF_Par) - 12)))
                                                        AusreisserAnzahlWellenBisFound = "J"
                                                    End If
                                                    PM_6.AusreisserAnzahlWellenBis = WertFilter(Trim(Right(CF_Par, Len(CF_Par) - 12)))
                                                    If Trim(LCase(PM_6.AusreisserAnzahlWellenBis)) = "default" Then
                                                        PM_6.AusreisserAnzahlWellenBis = AuswerteDaten_.AusreisserAnzahlWellenBis
                                                    End If
                                                    Schreibe_Auswertedaten(key, "AUSREISSERANZWELLBIS", PM_6.AusreisserAnzahlWellenBis)
                                            End Select

                                            Select Case LCase(Left(CF_Par, 15))
                                                Case "nbofneighbours:"
                                                    ' Here PM_5 is stored through WertFilter, while PM_6
                                                    ' and the written value keep the raw text.
                                                    If AnzahlNachbarnFound = "N" Then
                                                        PM_5.AusreisserAnzahlNachbarn = WertFilter(Trim(Right(CF_Par, Len(CF_Par) - 15)))
                                                        AnzahlNachbarnFound = "J"
                                                    End If
                                                    PM_6.AusreisserAnzahlNachbarn = Trim(Right(CF_Par, Len(CF_Par) - 15))
                                                    If Trim(LCase(PM_6.AusreisserAnzahlNachbarn)) = "default" Then
                                                        PM_6.AusreisserAnzahlNachbarn = AuswerteDaten_.AusreisserAnzahlNachbarn
                                                    End If
                                                    Schreibe_Auswertedaten(key, "AUSREISSERANZAHLNB", PM_6.AusreisserAnzahlNachbarn)
                                            End Select

                                            Select Case LCase(Left(CF_Par, 15))
                                                Case "nbofiterations:"
                                                    If IterationsFound = "N" Then
                                                        pos = InStr(CF_Par, ")")
                                                        ' Needs a ")" on the same line: the count is the
                                                        ' text from column 16 up to it, so "nbOfIterations:
                                                        ' 3)" gives "3".
                                                        PM_5.Iteration = Trim(Mid(CF_Par, 16, pos - 16))
                                                        IterationsFound = "J"
                                                    End If

                                                    pos = InStr(CF_Par, ")")
                                                    ' PM_6 follows every nbOfIterations: line with the
                                                    ' same column rule, and "default" takes the
                                                    ' iteration from the last lookup.
                                                    PM_6.Iteration = Trim(Mid(CF_Par, 16, pos - 16))
                                                    If Trim(LCase(PM_6.Iteration)) = "default" Then
                                                        PM_6.Iteration = AuswerteDaten_.Iteration
                                                    End If
                                                    Schreibe_Auswertedaten(key, "ITERATION", PM_6.Iteration)
                                            End Select

                                            Select Case LCase(CF_Par)
                                                ' maskMode: takes the next line and, like method:,
                                                ' overwrites PM_5 every time.
                                                Case "maskmode:"
                                                    cf_nr = cf_nr + 1
                                                    CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                                    PM_5.AusreisserBereich = CF_Par
                                                    PM_6.AusreisserBereich = CF_Par
                                                    If Trim(LCase(PM_6.AusreisserBereich)) = "default" Then
                                                        PM_6.AusreisserBereich = AuswerteDaten_.AusreisserBereich
                                                    End If

                                                    Schreibe_Auswertedaten(key, "AUSREISSERBEREICH", PM_6.AusreisserBereich)
                                            End Select

                                            Select Case LCase(Left(CF_Par, 5))
                                                ' mode: is matched on its first 5 characters; with
                                                ' Sort_PM set to "ausreisser" it is the outlier
                                                ' switch.
                                                Case "mode:"
                                                    If ModeFound = "N" Then
                                                        ' A PM_5.Ausreisser of exactly "true" later turns on
                                                        ' the outlier text and rows.
                                                        PM_5.Ausreisser = Trim(Right(CF_Par, Len(CF_Par) - 5))
                                                        ModeFound = "J"
                                                    End If
                                                    ' PM_6 and the written value follow each mode: line,
                                                    ' with "default" taken from the last lookup.
                                                    PM_6.Ausreisser = Trim(Right(CF_Par, Len(CF_Par) - 5))
                                                    If Trim(LCase(PM_6.Ausreisser)) = "default" Then
                                                        PM_6.Ausreisser = AuswerteDaten_.Ausreisser
                                                    End If
                                                    Schreibe_Auswertedaten(key, "AUSREISSER", PM_6.Ausreisser)
                                            End Select
                                    End Select
                                    'Schnittelemente abhandeln

                                    If KommentarMode = "J" Then
                                        Select Case LCase(Left(CF_Par, 10))
                                            Case "comment: '"
                                                ' Same rules as for text elements: the closing quote
                                                ' is searched from column 11, just after the opening
                                                ' one, and a multi-line comment ends at 500 lines at
                                                ' most.
                                                lang = InStr(11, CF_Par, "'")
                                                If lang = 0 Then
                                                    PM.PM_Kommentar.Add(Right(CF_Par, Len(CF_Par) - 10))
                                                    PM.PM_Kommentar(0) = "1"
                                                    For i = 2 To 500
                                                        ' Continuation lines here come from
                                                        ' Insp_ControllFeatures and are read without any
                                                        ' level check, so a comment ends only at a line
                                                        ' holding a quote or after 500 lines.
                                                        cf_nr = cf_nr + 1
                                                        CF_Par = RTrim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                                        lang = InStr(CF_Par, "'")
                                                        PM.PM_Kommentar(0) = Trim(Str(i))
                                                        If lang = 0 Then
                                                            PM.PM_Kommentar.Add(CF_Par)
                                                        Else
                                                            PM.PM_Kommentar.Add(Left(CF_Par, lang - 1))
                                                            Exit For
                                                        End If
                                                    Next
                                                Else
                                                    PM.PM_Kommentar(0) = "1"
                                                    ' Example: "comment: 'Bore A'" stores the count "1"
                                                    ' and the text "Bore A".
                                                    PM.PM_Kommentar.Add(Mid(CF_Par, 11, lang - 11))
                                                End If
                                                KommentarMode = ""
                                                ' A blank first line clears slot 0, so the count row
                                                ' written for this ID is empty, while the blank line
                                                ' itself is still written after it.
                                                If Trim(PM.PM_Kommentar(1)) = "" Then PM.PM_Kommentar(0) = ""
                                        End Select
                                    End If

                                    Select Case LCase(CF_Par)
                                        Case "cfanglemode ' ->'"
                                            ' Takes the angle mode from the next line without
                                            ' consuming it.
                                            PM.AngleMode = Trim(Insp_ControllFeatures(cf_nr + 1).Text.Replace("#", "").Replace(")", ""))
                                    End Select


                                    'Geo
                                    If ToleranceLevel > 0 Then
                                        ' Tolerance values are read only while a tolerance:
                                        ' section is open.
                                        Select Case LCase(Left(CF_Par, 19))
                                            Case "plusminusdeviation:"
                                                ' Everything after the 19-character key.
                                                PM.Tolpm = WertFilter(Trim(Mid(CF_Par, 20, Len(CF_Par) - 19)))
                                        End Select

                                        Select Case LCase(Left(CF_Par, 15))
                                            Case "uppertolerance:"
                                                ' Skipped once nonetolupper: true has been seen, so
                                                ' "-" stays as the mark of a missing upper limit.
                                                If NoneTolupperFound <> "J" Then PM.TolO = WertFilter(Trim(Mid(CF_Par, 16, Len(CF_Par) - 15)))
                                        End Select
                                        Select Case LCase(Left(CF_Par, 21))
                                            Case "uppertolerance2 ' ->'"
                                                ' Both second limits take the text after the
                                                ' 21-character key, pass through WertFilter and are
                                                ' stored on the PM.
                                                PM.TolO_2 = WertFilter(Trim(Mid(CF_Par, 22, Len(CF_Par) - 21)))
                                        End Select
                                        Select Case LCase(Left(CF_Par, 21))
                                            Case "lowertolerance2 ' ->'"
                                                PM.TolU_2 = WertFilter(Trim(Mid(CF_Par, 22, Len(CF_Par) - 21)))

                                        End Select

                                        Select Case LCase(Trim(CF_Par))
                                            ' A nonetolupper: true seen after an upper value
                                            ' overwrites it with "-". The flags keep later
                                            ' upperTolerance: lines from replacing the "-".
                                            Case "nonetolupper: true"
                                                If NoneTolUpper2Found <> "J" Then
                                                    ' The 2 flag makes this act only once, and from here
                                                    ' on upperTolerance: lines no longer change TolO.
                                                    PM.TolO = "-"
                                                    NoneTolUpper2Found = "J"
                                                    NoneTolupperFound = "J"
                                                End If

                                        End Select

                                        Select Case LCase(Left(CF_Par, 20))
                                            ' A "' ->'" line means the value comes from a
                                            ' formula. The formula text is queued in p and
                                            ' p_prn, and after the loop the field is set to
                                            ' "formel".
                                            Case "uppertolerance ' ->'"
                                                ' p_prn(0) is incremented before use, so the first
                                                ' entry goes to slot 1. Mid from column 21 skips the
                                                ' 20-character key.
                                                p_prn(0) = p_prn(0) + 1
                                                p_prn(p_prn(0)) = "UpperTol"

                                                p(p_prn(0)) = TextFilter(Trim(Mid(CF_Par, 21, Len(CF_Par) - 20)))

                                        End Select

                                        Select Case LCase(Left(CF_Par, 20))
                                            Case "tolerancevalue ' ->'"
                                                ' A tolerance value formula is queued as "TolValue"
                                                ' and, like UpperTol, later replaces TolO.
                                                p_prn(0) = p_prn(0) + 1
                                                p_prn(p_prn(0)) = "TolValue"

                                                p(p_prn(0)) = TextFilter(Trim(Mid(CF_Par, 21, Len(CF_Par) - 20)))

                                        End Select


                                        Select Case LCase(Left(CF_Par, 15))
                                            ' Formula comments take the text after the opening
                                            ' quote up to the closing one. Without a closing
                                            ' quote, up to 20 further lines each add one Comment
                                            ' entry, ending at a line that holds a quote.
                                            ' "comment ' ->' 'ab" followed by "cd'" gives "ab"
                                            ' and "cd", later written as "(ab)" and "(cd)".
                                            Case "comment ' ->' '"
                                                p_prn(0) = p_prn(0) + 1
                                                p_prn(p_prn(0)) = "Comment"
                                                ' pos is the length of the key including its opening
                                                ' quote, so the text starts at column 16 and the
                                                ' closing quote is searched from there. Example:
                                                ' "comment ' ->' 'ab'" has its closing quote at 18
                                                ' and gives "ab".
                                                pos = 15
                                                pos_klammer_auf = InStr(16, CF_Par, "'")
                                                If pos_klammer_auf > 0 Then
                                                    p(p_prn(0)) = TextFilter2(Trim(Mid(CF_Par, pos + 1, pos_klammer_auf - pos - 1)))


                                                Else
                                                    p(p_prn(0)) = TextFilter2(Trim(Mid(CF_Par, pos + 1)))
                                                    ' Continuation lines are trimmed on both sides and
                                                    ' each becomes its own Comment entry. After 20 lines
                                                    ' without a quote the comment stops.
                                                    For i = 1 To 20
                                                        cf_nr = cf_nr + 1
                                                        CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                                        pos_klammer_auf = InStr(1, CF_Par, "'")
                                                        If pos_klammer_auf > 0 Then
                                                            p_prn(0) = p_prn(0) + 1
                                                            p_prn(p_prn(0)) = "Comment"
                                                            p(p_prn(0)) = TextFilter2(Trim(Mid(CF_Par, 1, pos_klammer_auf - 1)))
                                                            Exit For
                                                        Else
                                                            p_prn(0) = p_prn(0) + 1
                                                            p_prn(p_prn(0)) = "Comment"
                                                            p(p_prn(0)) = TextFilter2(Trim(CF_Par))
                                                        End If
                                                    Next
                                                End If
                                        End Select

                                        Select Case LCase(Left(CF_Par, 15))
                                            Case "lowertolerance:"
                                                ' Skipped once nonetollower: true has been seen; the
                                                ' same rules as for the upper limit apply.
                                                If NoneTolLowerFound <> "J" Then
                                                    ' Example: "lowerTolerance: -0.1" gives "-0.1",
                                                    ' taken from column 16.
                                                    PM.TolU = WertFilter(Trim(Mid(CF_Par, 16, Len(CF_Par) - 15)))
                                                End If

                                        End Select


                                        Select Case LCase(Trim(CF_Par))
                                            Case "nonetollower: true"
                                                If NoneTolLower2Found <> "J" Then
                                                    PM.TolU = "-"
                                                    NoneTolLowerFound = "J"
                                                    NoneTolLower2Found = "J"
                                                End If

                                        End Select

                                        Select Case LCase(Left(CF_Par, 20))
                                            Case "lowertolerance ' ->'"
                                                ' A lower-limit formula is queued as LowerTol and
                                                ' later replaces TolU.
                                                p_prn(0) = p_prn(0) + 1
                                                p_prn(p_prn(0)) = "LowerTol"

                                                p(p_prn(0)) = TextFilter(Trim(Mid(CF_Par, 21, Len(CF_Par) - 20)))
                                        End Select

                                        Select Case LCase(Left(CF_Par, 3))
                                            Case "io:"
                                                ' Example: "io: true)" gives "true".
                                                PM.IO = Trim(Mid(CF_Par, 4).Replace(")", ""))
                                        End Select

                                        Select Case LCase(CF_Par)
                                            Case "quality:"
                                                ' quality: consumes its value line and copies it,
                                                ' without ")", to both PM and PM_5. It is only read
                                                ' inside an open tolerance section.
                                                cf_nr = cf_nr + 1
                                                CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))

                                                PM.Quality = CF_Par.Replace(")", "")
                                                PM_5.Quality = PM.Quality

                                        End Select

                                        ' Checked on the line cf_nr now points to, which may
                                        ' be past the line just parsed.
                                        If Insp_ControllFeatures(cf_nr).Ebene < ToleranceLevel Then
                                            ToleranceLevel = -1
                                        End If


                                    End If

                                    If PlotObjectLevel > 0 Then
                                        ' Closes the plot object like the tolerance section;
                                        ' until then tolerance: headers are ignored.
                                        If Insp_ControllFeatures(cf_nr).Ebene < PlotObjectLevel Then
                                            PlotObjectLevel = -1
                                        End If
                                    End If

                                    Select Case LCase(CF_Par)
                                        ' dimension: consumes its value line, and the ")" is
                                        ' removed.
                                        Case "dimension:"
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            PM.Dimension = CF_Par.Replace(")", "")
                                    End Select

                                    'mittelwertelement
                                    If mCYCMode = "OK" Then
                                        Select Case LCase(Left(CF_Par, 15))
                                            Case "controlfeature:"
                                                ' Counter and list grow together. The counter later
                                                ' decides whether mean-value rows are written and
                                                ' Strategie becomes "Elements".
                                                PM.MittelwertElementZaehler = PM.MittelwertElementZaehler + 1
                                                ' Example: "controlFeature: 'C1'" passes the text
                                                ' from column 16, trimmed to "'C1'", to TextFilter
                                                ' before it is added to the list.
                                                PM.MittelwertElemente.Add(TextFilter(Trim(Mid(CF_Par, 16, Len(CF_Par) - 15))))
                                        End Select

                                    End If


                                    'Führungselement
                                    Select Case LCase(Left(CF_Par, 16))
                                        Case "myactual ' ->' '"
                                            p_prn(0) = p_prn(0) + 1
                                            p_prn(p_prn(0)) = "actual"
                                            ' Mid starts at column 16, which is the opening quote,
                                            ' so the text passed to TextFilter begins with that
                                            ' quote. The entry later replaces SollWert like a
                                            ' nominal formula.
                                            p(p_prn(0)) = TextFilter(Trim(Mid(CF_Par, 16, Len(CF_Par) - 15)))
                                    End Select

                                    'Versionen behandlung
                                    If Trim(LCase(Left(CF_Par, 17))) = "keyforlabel ' ->'" Then
                                        ' The label is on the line after the key. It goes through
                                        ' WertFilter and, after the loop, decides the stored type.
                                        cf_nr = cf_nr + 1
                                        CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                        KeyForLabel = WertFilter(CF_Par)

                                    End If

                                    If Trim(LCase(Left(CF_Par, 19))) = "keyforlabel '' ->''" Then
                                        cf_nr = cf_nr + 1
                                        CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                        ' In the doubled-quote form one blank line between the key
                                        ' and its value is skipped.
                                        If CF_Par = "" Then
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                        End If
                                        KeyForLabel = WertFilter(CF_Par)

                                    End If

                                    'feature Element Auswerten
                                    Select Case Trim(LCase(Left(CF_Par, 15)))
                                        Case "featureelement:"

                                            'Nur einen Merkmalselement abbearbeiten
                                            FeatureElement = True
                                            ' FE_Ebene is the first level inside
                                            ' featureElement:. mmcType: and evaluation: apply to
                                            ' the feature until a shallower line.
                                            FE_Ebene = Insp_ControllFeatures(cf_nr).Ebene + 1
                                            cf_nr = cf_nr + 1


                                            ' The line after the header is skipped. Then up to
                                            ' 10 lines are searched for the identifier, and each
                                            ' blank line costs one extra line.
                                            For i = 1 To 10
                                                cf_nr = cf_nr + 1

                                                CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                                ' Only one blank line is skipped per pass; two blank
                                                ' lines in a row leave CF_Par empty for that pass.
                                                If CF_Par = "" Then
                                                    cf_nr = cf_nr + 1
                                                    CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                                End If
                                                Select Case LCase(Left(CF_Par, 13))
                                                    Case "identifier: '"
                                                        ' PM.RefA holds the checked element itself.
                                                        ' References A to E are stored one slot later, in
                                                        ' PM.RefB to PM.RefF. Example: "identifier: 'P1'"
                                                        ' gives "P1", which is everything from column 14
                                                        ' without the last character.
                                                        PM.RefA = Mid(CF_Par, 14, Len(CF_Par) - 14)
                                                        Schreibe_Auswertedaten(key, "PRUEF_ELEMENT", PM.RefA)
                                                        ' These flags note whether AuswerteDaten_ held a
                                                        ' filter or outlier before this lookup, and once "J"
                                                        ' they stay so. The filter and outlier found by this
                                                        ' lookup are written only while no earlier one was
                                                        ' seen.
                                                        If Trim(AuswerteDaten_.Filter) <> "" Then FilterFound = "J"
                                                        If Trim(AuswerteDaten_.Ausreisser) <> "" Then AusreisserFound = "J"
                                                        ' Suche_AuswerteDaten refills AuswerteDaten_ for the
                                                        ' checked element, which is what later "default"
                                                        ' values resolve against.
                                                        Suche_AuswerteDaten(PM.RefA)
                                                        If Trim(AuswerteDaten_.Filter) <> "" And Trim(FilterFound) <> "J" Then
                                                            Schreibe_Auswertedaten(key, "FILTER", AuswerteDaten_.Filter)
                                                        End If
                                                        If Trim(AuswerteDaten_.Ausreisser) <> "" And Trim(AusreisserFound) <> "J" Then
                                                            Schreibe_Auswertedaten(key, "AUSREISSER", AuswerteDaten_.Ausreisser)
                                                        End If
                                                        ' Opens the window in which eval types are written.
                                                        ok = True
                                                        ' Without a match in ten passes, cf_nr stays where
                                                        ' the search stopped, ok is unchanged and PM.RefA
                                                        ' stays empty. The lines passed over are not seen by
                                                        ' the later checks, except the last one, which stays
                                                        ' in CF_Par.
                                                        Exit For
                                                End Select
                                            Next
                                    End Select

                                    If FeatureElement = True Then
                                        Select Case Trim(LCase(CF_Par))
                                            Case "mmctype:"
                                                cf_nr = cf_nr + 1
                                                ' mmcType: consumes its value line, with ")"
                                                ' removed, as the MMC kind.
                                                CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", "").Replace(")", ""))

                                                ' "nil" clears the MMC data. "mmc" and "lmc" take
                                                ' the control feature from between the first two
                                                ' quotes of the next line and leave it unset when
                                                ' that line has fewer than two quotes.
                                                Select Case LCase(CF_Par)
                                                    Case "nil"
                                                        PM.FeatureInfo.MMCType = ""
                                                        PM.LocationAngularity.MMCType = ""
                                                        PM.LocationAngularity.ControlFeature = ""
                                                    Case "mmc"
                                                        PM.FeatureInfo.MMCType = "mmc"
                                                        PM.LocationAngularity.MMCType = "mmc"

                                                        cf_nr = cf_nr + 1
                                                        CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", "").Replace(")", ""))

                                                        Dim pos_Hochkommata1 As Integer
                                                        Dim pos_Hochkommata2 As Integer
                                                        pos_Hochkommata1 = InStr(CF_Par, "'")
                                                        pos_Hochkommata2 = InStr(pos_Hochkommata1 + 1, CF_Par, "'")
                                                        If pos_Hochkommata2 > pos_Hochkommata1 Then
                                                            ' Example: "controlFeature: 'D1'" gives the text
                                                            ' between the quotes, "D1", for both FeatureInfo and
                                                            ' LocationAngularity.
                                                            PM.FeatureInfo.MMC_ControlFeature = Mid(CF_Par, pos_Hochkommata1 + 1, pos_Hochkommata2 - pos_Hochkommata1 - 1)
                                                            PM.LocationAngularity.ControlFeature = Mid(CF_Par, pos_Hochkommata1 + 1, pos_Hochkommata2 - pos_Hochkommata1 - 1)

                                                        End If
                                                    Case "lmc"
                                                        PM.FeatureInfo.MMCType = "lmc"
                                                        PM.LocationAngularity.MMCType = "lmc"

                                                        cf_nr = cf_nr + 1
                                                        CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", "").Replace(")", ""))

                                                        Dim pos_Hochkommata1 As Integer
                                                        Dim pos_Hochkommata2 As Integer
                                                        pos_Hochkommata1 = InStr(CF_Par, "'")
                                                        pos_Hochkommata2 = InStr(pos_Hochkommata1 + 1, CF_Par, "'")
                                                        If pos_Hochkommata2 > pos_Hochkommata1 Then
                                                            PM.FeatureInfo.MMC_ControlFeature = Mid(CF_Par, pos_Hochkommata1 + 1, pos_Hochkommata2 - pos_Hochkommata1 - 1)
                                                            PM.LocationAngularity.ControlFeature = Mid(CF_Par, pos_Hochkommata1 + 1, pos_Hochkommata2 - pos_Hochkommata1 - 1)
                                                        End If
                                                End Select

                                            Case "evaluation:"
                                                ' Inside a feature element, evaluation: consumes its
                                                ' value line into PM.Evaluation. The general
                                                ' evaluation: check earlier in the pass has already
                                                ' read the same line into PM_5.Evaluation.
                                                cf_nr = cf_nr + 1
                                                CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", "").Replace(")", ""))
                                                PM.Evaluation = CF_Par

                                        End Select

                                        ' The feature element closes at the first line below
                                        ' FE_Ebene. The closing line has still been checked for
                                        ' mmcType: and evaluation: in this pass.
                                        If Insp_ControllFeatures(cf_nr).Ebene < FE_Ebene Then
                                            FeatureElement = False
                                        End If
                                    End If

                                    'Projected Tolerance
                                    Select Case Trim(LCase(CF_Par))
                                        Case "projectedtolerance:"
                                            ' Like tolerance:, the header opens at its level plus
                                            ' one, and the line right after it is skipped.
                                            LastLevelProjectedTolerance = (Insp_ControllFeatures(cf_nr).Ebene + 1)
                                            cf_nr = cf_nr + 1
                                    End Select

                                    ' length1: is read here for the projected tolerance and
                                    ' again further down into LocationAngularity.Ref_Length,
                                    ' so one line fills both.
                                    If LastLevelProjectedTolerance > 0 Then
                                        Select Case Trim(LCase(Left(CF_Par, 8)))
                                            Case "length1:"
                                                ' Example: "length1: 20)" gives "20".
                                                PM.ProjectedTolerance.Length1 = Trim(Mid(CF_Par, 9)).Replace(")", "")
                                        End Select

                                        If Insp_ControllFeatures(cf_nr).Ebene < LastLevelProjectedTolerance Then
                                            LastLevelProjectedTolerance = -1
                                        End If
                                    End If

                                    'SpecialFunctions
                                    Select Case Trim(LCase(CF_Par))
                                        Case "specialfunctions:"
                                            ' Special-function headers are recognised only while
                                            ' this section is open, and the line right after the
                                            ' header is skipped.
                                            LastLevelSpecialFunctions = (Insp_ControllFeatures(cf_nr).Ebene + 1)
                                            cf_nr = cf_nr + 1
                                    End Select

                                    If LastLevelSpecialFunctions > 0 Then
                                        ' Each special-function header starts a fresh SF that
                                        ' collects its keys. The SF is added to
                                        ' PM.SpecialFunctions only when a line shallower than
                                        ' the header is reached.
                                        Select Case Trim(LCase(CF_Par))
                                            Case "omdefpcsdisplacement"
                                                ' The header's own level is stored, not level plus
                                                ' one, so lines at the header's level still belong
                                                ' to it.
                                                LastLevelFT = Insp_ControllFeatures(cf_nr).Ebene
                                                SF = New SpecialFunctions_DEF
                                                ' Each header sets its own marker field to "true";
                                                ' the other fields of the SF are left as the new
                                                ' object has them until its keys are read.
                                                SF.Offset = "true"
                                            Case "omdefpcsrotation"
                                                LastLevelFR = Insp_ControllFeatures(cf_nr).Ebene
                                                SF = New SpecialFunctions_DEF
                                                SF.RotateByAngle = "true"
                                            Case "omdefpcsrotationwithcoord"
                                                LastLevelFRwP = Insp_ControllFeatures(cf_nr).Ebene
                                                SF = New SpecialFunctions_DEF
                                                SF.RotateByDistance = "true"

                                        End Select

                                        ' Each kind reads only its own keys: displacement reads
                                        ' the translations, rotation reads rotation and axis, and
                                        ' rotation with coordinates also reads coordFirst and
                                        ' coordSecond.
                                        If LastLevelFT > 0 Then
                                            Select Case Trim(LCase(Left(CF_Par, 13)))
                                                Case "translationx:"
                                                    SF.TranslationX = Trim(Mid(CF_Par, 14)).Replace(")", "")
                                            End Select
                                            Select Case Trim(LCase(Left(CF_Par, 13)))
                                                Case "translationy:"
                                                    SF.TranslationY = Trim(Mid(CF_Par, 14)).Replace(")", "")
                                            End Select
                                            Select Case Trim(LCase(Left(CF_Par, 13)))
                                                Case "translationz:"
                                                    SF.TranslationZ = Trim(Mid(CF_Par, 14)).Replace(")", "")
                                            End Select
                                            ' The closing line is checked for keys before the SF
                                            ' is added, so a key on that line still lands in this
                                            ' SF.
                                            If Insp_ControllFeatures(cf_nr).Ebene < LastLevelFT Then
                                                PM.SpecialFunctions.Add(SF)
                                                LastLevelFT = -1
                                            End If
                                        End If
                                        If LastLevelFR > 0 Then
                                            Select Case Trim(LCase(Left(CF_Par, 9)))
                                                Case "rotation:"
                                                    SF.Rotation = Trim(Mid(CF_Par, 10)).Replace(")", "")

                                            End Select
                                            Select Case Trim(LCase(Left(CF_Par, 5)))
                                                Case "axis:"
                                                    SF.Axis = Trim(Mid(CF_Par, 6)).Replace(")", "")

                                            End Select
                                            If Insp_ControllFeatures(cf_nr).Ebene < LastLevelFR Then
                                                PM.SpecialFunctions.Add(SF)
                                                LastLevelFR = -1
                                            End If
                                        End If
                                        If LastLevelFRwP > 0 Then
                                            Select Case Trim(LCase(Left(CF_Par, 9)))
                                                Case "rotation:"
                                                    SF.Rotation = Trim(Mid(CF_Par, 10)).Replace(")", "")

                                            End Select
                                            Select Case Trim(LCase(Left(CF_Par, 5)))
                                                Case "axis:"
                                                    SF.Axis = Trim(Mid(CF_Par, 6)).Replace(")", "")

                                            End Select
                                            Select Case Trim(LCase(Left(CF_Par, 11)))
                                                Case "coordfirst:"
                                                    SF.CoordFirst = Trim(Mid(CF_Par, 12)).Replace(")", "")

                                            End Select
                                            Select Case Trim(LCase(Left(CF_Par, 12)))
                                                Case "coordsecond:"
                                                    SF.CoordSecond = Trim(Mid(CF_Par, 13)).Replace(")", "")

                                            End Select
                                            If Insp_ControllFeatures(cf_nr).Ebene < LastLevelFRwP Then
                                                PM.SpecialFunctions.Add(SF)
                                                LastLevelFRwP = -1
                                            End If
                                        End If

                                        ' Leaving specialFunctions: stops new headers from
                                        ' being picked up; an SF still open is added when its
                                        ' own closing line is reached.
                                        If Insp_ControllFeatures(cf_nr).Ebene < LastLevelSpecialFunctions Then
                                            ' Example: specialFunctions: at level 2 gives 3, so a
                                            ' line at level 2 ends the recognition of new headers.
                                            LastLevelSpecialFunctions = -1
                                        End If
                                    End If


                                    'reference System

                                    Select Case Trim(LCase(Left(CF_Par, 8)))
                                        Case "length1:"
                                            ' Example: "length1: 20)" also gives Ref_Length "20".
                                            ' This check runs on every line, inside or outside any
                                            ' section.
                                            PM.LocationAngularity.Ref_Length = Trim(Mid(CF_Par, 9)).Replace(")", "")
                                    End Select

                                    Select Case LCase(Left(CF_Par, 18))
                                        ' The name sits between the quotes, and the closing
                                        ' quote must be on the same line: "referenceSystem:
                                        ' 'RS1'" gives "RS1". The name also becomes the
                                        ' bore-pattern name, so a borePattern: true line finds
                                        ' its data only when this line came earlier.
                                        Case "referencesystem: '"
                                            pos = 18
                                            ' The closing quote is searched from column 19, just
                                            ' after the opening one at column 18.
                                            pos_klammer_auf = InStr(19, CF_Par, "'")
                                            If pos_klammer_auf > 0 Then PM_5.BezugsSystem = Trim(Mid(CF_Par, pos + 1, pos_klammer_auf - pos - 1))
                                            PM.BezugsSystem = PM_5.BezugsSystem
                                            PM.BorePatternData.Name = PM_5.BezugsSystem
                                    End Select


                                    ' Records the level of the temp header. A header at level
                                    ' 0 does not start the scan below.
                                    Select Case LCase(CF_Par)
                                        Case "tempnominalreferencesystem ' ->'"
                                            RefSystem_schleifentiefe = Insp_ControllFeatures(cf_nr).Ebene
                                        Case "tempreferencesystem ' ->'"
                                            RefSystem_templevel = Insp_ControllFeatures(cf_nr).Ebene

                                    End Select


                                    If RefSystem_schleifentiefe > 0 Then
                                        ' Scans ahead to the first line shallower than the
                                        ' header. Unlike the other checks, the identifier:
                                        ' match here is case-sensitive. A quoted name is taken
                                        ' from between the quotes; otherwise the text of the
                                        ' following line is used. The line that ends the scan
                                        ' stays in CF_Par for the checks further down.
                                        For ref_nr = cf_nr To Val(ende)
                                            ' The scan starts with the line after the header and
                                            ' reads every identifier: line until the section ends,
                                            ' so the last identifier wins.
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            Select Case Left(CF_Par, 11)
                                                Case "identifier:"
                                                    Dim pos_hochkommata As Integer
                                                    Dim pos_hochkommata2 As Integer
                                                    pos_hochkommata = InStr(CF_Par, "'")
                                                    pos_hochkommata2 = InStr(pos_hochkommata + 1, CF_Par, "'")
                                                    If pos_hochkommata2 > pos_hochkommata Then
                                                        PM.PositionData.PrimaryDatumNominalReferenceSystem = Mid(CF_Par, pos_hochkommata + 1, pos_hochkommata2 - pos_hochkommata - 1)
                                                        PM.PrimaryFeatureInfo.NominalReferenceSystem = Mid(CF_Par, pos_hochkommata + 1, pos_hochkommata2 - pos_hochkommata - 1)

                                                    Else
                                                        ' Without two quotes the name is read from the line
                                                        ' after the identifier: line, which is not consumed.
                                                        PM.PositionData.PrimaryDatumNominalReferenceSystem = Trim(Insp_ControllFeatures(cf_nr + 1).Text.Replace("#", ""))
                                                        PM.PrimaryFeatureInfo.NominalReferenceSystem = Trim(Insp_ControllFeatures(cf_nr + 1).Text.Replace("#", ""))
                                                    End If
                                            End Select

                                            ' Example: header at level 3: the first line at level
                                            ' 2 or less ends the scan and resets the level to 0.
                                            If Insp_ControllFeatures(cf_nr).Ebene < RefSystem_schleifentiefe Then
                                                RefSystem_schleifentiefe = 0
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If RefSystem_templevel > 0 Then
                                        ' This scan works like the nominal one, but it fills the
                                        ' actual reference-system names:
                                        ' PrimaryDatumReferenceSystem and
                                        ' PrimaryFeatureInfo.ReferenceSystem.
                                        For ref_nr = cf_nr To Val(ende)
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            Select Case Left(CF_Par, 11)
                                                Case "identifier:"
                                                    Dim pos_hochkommata As Integer
                                                    Dim pos_hochkommata2 As Integer
                                                    pos_hochkommata = InStr(CF_Par, "'")
                                                    pos_hochkommata2 = InStr(pos_hochkommata + 1, CF_Par, "'")
                                                    If pos_hochkommata2 > pos_hochkommata Then
                                                        PM.PositionData.PrimaryDatumReferenceSystem = Mid(CF_Par, pos_hochkommata + 1, pos_hochkommata2 - pos_hochkommata - 1)
                                                        PM.PrimaryFeatureInfo.ReferenceSystem = Mid(CF_Par, pos_hochkommata + 1, pos_hochkommata2 - pos_hochkommata - 1)

                                                    Else
                                                        PM.PositionData.PrimaryDatumReferenceSystem = Trim(Insp_ControllFeatures(cf_nr + 1).Text.Replace("#", ""))
                                                        PM.PrimaryFeatureInfo.ReferenceSystem = Trim(Insp_ControllFeatures(cf_nr + 1).Text.Replace("#", ""))
                                                    End If
                                            End Select

                                            If Insp_ControllFeatures(cf_nr).Ebene < RefSystem_templevel Then
                                                RefSystem_templevel = 0
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    Select Case Trim(LCase(CF_Par))

                                        ' The unquoted form takes the reference system from
                                        ' the next line.
                                        Case "referencesystem:"
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            ' PM.RefSystem comes only from this form; the quoted
                                            ' form fills PM.BezugsSystem.
                                            PM.RefSystem = CF_Par
                                    End Select

                                    'element A

                                    Select Case Trim(LCase(Left(CF_Par, 11)))
                                        ' In reference A, PM.RefB takes the first identifier,
                                        ' and that same value is written as REF_ELEMENT for
                                        ' every identifier in the block. The primary datum
                                        ' takes the latest identifier seen outside an
                                        ' element1: sub-block.
                                        Case "referencea:"
                                            ' Reference A opens at its level plus one and skips
                                            ' the line right after the header.
                                            RefA = (Insp_ControllFeatures(cf_nr).Ebene + 1)
                                            cf_nr = cf_nr + 1
                                    End Select

                                    If RefA > 0 Then
                                        Select Case LCase(Left(CF_Par, 13))
                                            Case "identifier: '"
                                                If RefA_Found = False Then
                                                    ' Mid from column 14 up to the last character drops
                                                    ' the key, the opening quote and the closing quote:
                                                    ' "identifier: 'P2'" gives "P2".
                                                    PM.RefB = Mid(CF_Par, 14, Len(CF_Par) - 14)
                                                    RefA_Found = True
                                                End If
                                                If Element1Level <= 0 Then
                                                    PM.PrimaryFeatureInfo.Name = Mid(CF_Par, 14, Len(CF_Par) - 14)
                                                    PM.PositionData.PrimaryDatum = PM.PrimaryFeatureInfo.Name
                                                End If

                                                Schreibe_Auswertedaten(key, "REF_ELEMENT", PM.RefB)

                                                ' Same filter and outlier rule as for the checked
                                                ' element.
                                                If Trim(AuswerteDaten_.Filter) <> "" Then FilterFound = "J"
                                                If Trim(AuswerteDaten_.Ausreisser) <> "" Then AusreisserFound = "J"
                                                ' The lookup always uses PM.RefB, the first
                                                ' identifier of the block, so each identifier line
                                                ' repeats the same lookup. It replaces
                                                ' AuswerteDaten_, so "default" values read later
                                                ' resolve against this reference.
                                                Suche_AuswerteDaten(PM.RefB)
                                                If Trim(AuswerteDaten_.Filter) <> "" And Trim(FilterFound) <> "J" Then
                                                    Schreibe_Auswertedaten(key, "FILTER", AuswerteDaten_.Filter)
                                                End If
                                                If Trim(AuswerteDaten_.Ausreisser) <> "" And Trim(AusreisserFound) <> "J" Then
                                                    Schreibe_Auswertedaten(key, "AUSREISSER", AuswerteDaten_.Ausreisser)
                                                End If
                                                ok = True
                                        End Select


                                        Select Case LCase(CF_Par)
                                            Case "element1:"
                                                ' Identifiers inside element1: do not rename the
                                                ' datum. mmcType:, evaluation: and controlFeature:
                                                ' fill the primary feature info inside and outside
                                                ' that sub-block.
                                                Element1Level = (Insp_ControllFeatures(cf_nr).Ebene + 1)
                                                ' element1: opens a sub-block at its level plus one,
                                                ' and the line after it is skipped.
                                                cf_nr = cf_nr + 1

                                            Case "mmctype:"
                                                cf_nr = cf_nr + 1
                                                CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", "").Replace(")", ""))
                                                ' Here mmcType: and evaluation: consume their value
                                                ' line and fill the primary feature info.
                                                PM.PrimaryFeatureInfo.MMCType = CF_Par
                                            Case "evaluation:"
                                                cf_nr = cf_nr + 1
                                                CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", "").Replace(")", ""))
                                                PM.PrimaryFeatureInfo.Evaluation = CF_Par
                                        End Select

                                        Select Case LCase(Left(CF_Par, 15))
                                            Case "controlfeature:"
                                                Dim pos_Hochkommata1 As Integer
                                                Dim pos_Hochkommata2 As Integer
                                                pos_Hochkommata1 = InStr(CF_Par, "'")
                                                pos_Hochkommata2 = InStr(pos_Hochkommata1 + 1, CF_Par, "'")
                                                If pos_Hochkommata2 > pos_Hochkommata1 Then
                                                    ' Example: "controlFeature: 'C2')" gives "C2".
                                                    PM.PrimaryFeatureInfo.MMC_ControlFeature = Mid(CF_Par, pos_Hochkommata1 + 1, pos_Hochkommata2 - pos_Hochkommata1 - 1)
                                                End If

                                        End Select
                                        ' Element1Level is tested before the reference level, so a
                                        ' line that closes both also closes the sub-block.
                                        If Insp_ControllFeatures(cf_nr).Ebene < Element1Level Then
                                            Element1Level = -1
                                        End If

                                        If Insp_ControllFeatures(cf_nr).Ebene < RefA Then
                                            RefA = -1
                                        End If
                                    End If

                                    'Element B
                                    Select Case Trim(LCase(Left(CF_Par, 11)))
                                        ' Reference B follows the same rules; it fills PM.RefC
                                        ' and the secondary datum.
                                        Case "referenceb:"
                                            RefB = (Insp_ControllFeatures(cf_nr).Ebene + 1)
                                            cf_nr = cf_nr + 1
                                    End Select

                                    If RefB > 0 Then
                                        Select Case LCase(Left(CF_Par, 13))
                                            Case "identifier: '"
                                                If RefB_Found = False Then
                                                    ' Example: "identifier: 'B1'" gives PM.RefC "B1" and
                                                    ' the secondary datum "B1".
                                                    PM.RefC = Mid(CF_Par, 14, Len(CF_Par) - 14)
                                                    RefB_Found = True
                                                End If
                                                If Element1Level <= 0 Then
                                                    PM.SecondaryFeatureInfo.Name = Mid(CF_Par, 14, Len(CF_Par) - 14)
                                                    PM.PositionData.SecondaryDatum = PM.SecondaryFeatureInfo.Name
                                                End If


                                                Schreibe_Auswertedaten(key, "REF_ELEMENT", PM.RefC)

                                                If Trim(AuswerteDaten_.Filter) <> "" Then FilterFound = "J"
                                                If Trim(AuswerteDaten_.Ausreisser) <> "" Then AusreisserFound = "J"
                                                ' As in reference A, the lookup always uses the
                                                ' first identifier, here PM.RefC.
                                                Suche_AuswerteDaten(PM.RefC)
                                                If Trim(AuswerteDaten_.Filter) <> "" And Trim(FilterFound) <> "J" Then
                                                    Schreibe_Auswertedaten(key, "FILTER", AuswerteDaten_.Filter)
                                                End If
                                                If Trim(AuswerteDaten_.Ausreisser) <> "" And Trim(AusreisserFound) <> "J" Then
                                                    Schreibe_Auswertedaten(key, "AUSREISSER", AuswerteDaten_.Ausreisser)
                                                End If
                                                ok = True
                                        End Select

                                        Select Case LCase(CF_Par)
                                            Case "element1:"
                                                ' element1: in reference B uses the same
                                                ' Element1Level as reference A.
                                                Element1Level = (Insp_ControllFeatures(cf_nr).Ebene + 1)
                                                cf_nr = cf_nr + 1


                                            Case "mmctype:"
                                                cf_nr = cf_nr + 1
                                                CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", "").Replace(")", ""))
                                                PM.SecondaryFeatureInfo.MMCType = CF_Par

                                            Case "evaluation:"
                                                cf_nr = cf_nr + 1
                                                CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", "").Replace(")", ""))
                                                PM.SecondaryFeatureInfo.Evaluation = CF_Par

                                        End Select

                                        Select Case LCase(Left(CF_Par, 15))
                                            Case "controlfeature:"
                                                Dim pos_Hochkommata1 As Integer
                                                Dim pos_Hochkommata2 As Integer
                                                pos_Hochkommata1 = InStr(CF_Par, "'")
                                                pos_Hochkommata2 = InStr(pos_Hochkommata1 + 1, CF_Par, "'")
                                                If pos_Hochkommata2 > pos_Hochkommata1 Then
                                                    PM.SecondaryFeatureInfo.MMC_ControlFeature = Mid(CF_Par, pos_Hochkommata1 + 1, pos_Hochkommata2 - pos_Hochkommata1 - 1)
                                                End If

                                        End Select

                                        If Insp_ControllFeatures(cf_nr).Ebene < Element1Level Then
                                            Element1Level = -1
                                        End If

                                        ' Reference B closes at the first line below its section
                                        ' level, like A.
                                        If Insp_ControllFeatures(cf_nr).Ebene < RefB Then
                                            RefB = -1
                                        End If


                                    End If


                                    '------------------------------------------------------------------------------------------------
                                    'Element c
                                    Select Case Trim(LCase(Left(CF_Par, 11)))
                                        ' Reference C follows the same rules; it fills PM.RefD
                                        ' and the tertiary datum.
                                        Case "referencec:"
                                            RefC = (Insp_ControllFeatures(cf_nr).Ebene + 1)
                                            cf_nr = cf_nr + 1
                                    End Select

                                    If RefC > 0 Then
                                        Select Case LCase(Left(CF_Par, 13))
                                            Case "identifier: '"
                                                If RefC_Found = False Then
                                                    ' The first identifier of reference C goes to
                                                    ' PM.RefD; later ones in the block change only the
                                                    ' tertiary datum.
                                                    PM.RefD = Mid(CF_Par, 14, Len(CF_Par) - 14)
                                                    RefC_Found = True
                                                End If
                                                If Element1Level <= 0 Then
                                                    PM.TertiaryFeatureInfo.Name = Mid(CF_Par, 14, Len(CF_Par) - 14)
                                                    PM.PositionData.TertiaryDatum = PM.TertiaryFeatureInfo.Name
                                                End If

                                                Schreibe_Auswertedaten(key, "REF_ELEMENT", PM.RefD)

                                                If Trim(AuswerteDaten_.Filter) <> "" Then FilterFound = "J"
                                                If Trim(AuswerteDaten_.Ausreisser) <> "" Then AusreisserFound = "J"
                                                Suche_AuswerteDaten(PM.RefD)
                                                If Trim(AuswerteDaten_.Filter) <> "" And Trim(FilterFound) <> "J" Then
                                                    Schreibe_Auswertedaten(key, "FILTER", AuswerteDaten_.Filter)
                                                End If
                                                If Trim(AuswerteDaten_.Ausreisser) <> "" And Trim(AusreisserFound) <> "J" Then
                                                    Schreibe_Auswertedaten(key, "AUSREISSER", AuswerteDaten_.Ausreisser)
                                                End If
                                                ok = True
                                        End Select

                                        Select Case LCase(CF_Par)
                                            Case "element1:"
                                                Element1Level = (Insp_ControllFeatures(cf_nr).Ebene + 1)
                                                cf_nr = cf_nr + 1

                                            Case "mmctype:"
                                                cf_nr = cf_nr + 1
                                                CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", "").Replace(")", ""))
                                                PM.TertiaryFeatureInfo.MMCType = CF_Par
                                            Case "evaluation:"
                                                cf_nr = cf_nr + 1
                                                CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", "").Replace(")", ""))
                                                PM.TertiaryFeatureInfo.Evaluation = CF_Par

                                        End Select

                                        Select Case LCase(Left(CF_Par, 15))
                                            Case "controlfeature:"
                                                Dim pos_Hochkommata1 As Integer
                                                Dim pos_Hochkommata2 As Integer
                                                pos_Hochkommata1 = InStr(CF_Par, "'")
                                                pos_Hochkommata2 = InStr(pos_Hochkommata1 + 1, CF_Par, "'")
                                                If pos_Hochkommata2 > pos_Hochkommata1 Then
                                                    PM.TertiaryFeatureInfo.MMC_ControlFeature = Mid(CF_Par, pos_Hochkommata1 + 1, pos_Hochkommata2 - pos_Hochkommata1 - 1)
                                                End If

                                        End Select

                                        If Insp_ControllFeatures(cf_nr).Ebene < Element1Level Then
                                            Element1Level = -1
                                        End If

                                        If Insp_ControllFeatures(cf_nr).Ebene < RefC Then
                                            RefC = -1
                                        End If


                                    End If


                                    '------------------------------------------------------------------------------------------------
                                    'Element D
                                    Select Case Trim(LCase(Left(CF_Par, 11)))
                                        ' Reference D has no feature info; its first
                                        ' identifier goes to PM.RefE.
                                        Case "referenced:"
                                            RefD = (Insp_ControllFeatures(cf_nr).Ebene + 1)
                                            cf_nr = cf_nr + 1
                                    End Select

                                    If RefD > 0 Then
                                        Select Case LCase(Left(CF_Par, 13))
                                            Case "identifier: '"
                                                If RefD_Found = False Then
                                                    ' Example: "identifier: 'E1'" gives PM.RefE "E1".
                                                    PM.RefE = Mid(CF_Par, 14, Len(CF_Par) - 14)
                                                    RefD_Found = True
                                                End If
                                                Schreibe_Auswertedaten(key, "REF_ELEMENT", PM.RefE)

                                                If Trim(AuswerteDaten_.Filter) <> "" Then FilterFound = "J"
                                                If Trim(AuswerteDaten_.Ausreisser) <> "" Then AusreisserFound = "J"
                                                Suche_AuswerteDaten(PM.RefE)
                                                If Trim(AuswerteDaten_.Filter) <> "" And Trim(FilterFound) <> "J" Then
                                                    Schreibe_Auswertedaten(key, "FILTER", AuswerteDaten_.Filter)
                                                End If
                                                If Trim(AuswerteDaten_.Ausreisser) <> "" And Trim(AusreisserFound) <> "J" Then
                                                    Schreibe_Auswertedaten(key, "AUSREISSER", AuswerteDaten_.Ausreisser)
                                                End If
                                                ok = True

                                        End Select

                                        If Insp_ControllFeatures(cf_nr).Ebene < RefD Then
                                            RefD = -1
                                        End If
                                    End If


                                    '------------------------------------------------------------------------------------------------
                                    'Element E
                                    Select Case Trim(LCase(Left(CF_Par, 11)))
                                        ' Reference E works like reference D: there is no feature
                                        ' info, and its first identifier goes to PM.RefF.
                                        Case "referencee:"
                                            RefE = (Insp_ControllFeatures(cf_nr).Ebene + 1)
                                            cf_nr = cf_nr + 1
                                    End Select

                                    If RefE > 0 Then
                                        Select Case LCase(Left(CF_Par, 13))
                                            Case "identifier: '"
                                                If RefE_Found = False Then
                                                    PM.RefF = Mid(CF_Par, 14, Len(CF_Par) - 14)
                                                    RefE_Found = True
                                                End If

                                                Schreibe_Auswertedaten(key, "REF_ELEMENT", PM.RefF)

                                                If Trim(AuswerteDaten_.Filter) <> "" Then FilterFound = "J"
                                                If Trim(AuswerteDaten_.Ausreisser) <> "" Then AusreisserFound = "J"
                                                ' As for the other references, this lookup replaces
                                                ' AuswerteDaten_ and reopens the eval-type window.
                                                Suche_AuswerteDaten(PM.RefF)
                                                If Trim(AuswerteDaten_.Filter) <> "" And Trim(FilterFound) <> "J" Then
                                                    Schreibe_Auswertedaten(key, "FILTER", AuswerteDaten_.Filter)
                                                End If
                                                If Trim(AuswerteDaten_.Ausreisser) <> "" And Trim(AusreisserFound) <> "J" Then
                                                    Schreibe_Auswertedaten(key, "AUSREISSER", AuswerteDaten_.Ausreisser)
                                                End If
                                                ok = True
                                        End Select
                                        If Insp_ControllFeatures(cf_nr).Ebene < RefE Then
                                            RefE = -1
                                        End If

                                    End If

                                    Select Case LCase(CF_Par)
                                        Case "distancetype1:"
                                            ' The four distance keys each consume their value
                                            ' line, with ")" removed, and store it on the PM as
                                            ' read.
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", "").Replace(")", ""))
                                            PM.DistanceBetween1 = CF_Par
                                        Case "distancetype2:"
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", "").Replace(")", ""))
                                            PM.DistanceBetween2 = CF_Par
                                        Case "distevaltype1:"
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", "").Replace(")", ""))
                                            PM.DistanceDeterminedFrom1 = CF_Par
                                        Case "distevaltype2:"
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", "").Replace(")", ""))
                                            PM.DistanceDeterminedFrom2 = CF_Par
                                    End Select

                                    Select Case Trim(LCase(Left(CF_Par, 7)))
                                        ' Any line starting with "element", element1:
                                        ' included, closes the window in which eval types are
                                        ' written, until the next identifier: line reopens it.
                                        Case "element"

                                            ok = False
                                    End Select

                                    'Sollwert
                                    Select Case Trim(LCase(Left(CF_Par, 6)))
                                        Case "delta:"
                                            ' The value is on the next line, skipping one blank
                                            ' line. After the loop, deltaX, deltaY and deltaZ
                                            ' copy the nominal into x, y or z.
                                            cf_nr = cf_nr + 1
                                            ' When Delta reads deltaX, deltaY or deltaZ after the
                                            ' loop, the nominal is copied into that coordinate and
                                            ' DeltaType is set.
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))

                                            If CF_Par = "" Then
                                                cf_nr = cf_nr + 1
                                                CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            End If
                                            PM.Delta = WertFilter(CF_Par)

                                    End Select
                                    ' Only the first nominal: line counts. Setting the flag to
                                    ' 0, stored as "0", also stops any nominal ' ->' formula
                                    ' entries after that line.
                                    If mParameterSetString = "1" Then
                                        Select Case LCase(Left(CF_Par, 8))
                                            Case "nominal:"
                                                ' Example: "nominal: 12.5" passes " 12.5", from
                                                ' column 9, to WertFilter.
                                                PM.SollWert = WertFilter(Mid(CF_Par, 9, Len(CF_Par) - 8))
                                                mParameterSetString = 0
                                        End Select
                                        Select Case LCase(Left(CF_Par, 13))
                                            Case "nominal ' ->'"
                                                p_prn(0) = p_prn(0) + 1
                                                ' Formula nominals are queued only before the first
                                                ' nominal: line, and they later replace SollWert.
                                                p_prn(p_prn(0)) = "nominal"
                                                p(p_prn(0)) = TextFilter(Trim(Mid(CF_Par, 14, Len(CF_Par) - 13)))
                                        End Select
                                    End If

                                    'Bez system

                                    Select Case Trim(LCase(Left(CF_Par, 7)))
                                        Case "symbol:"
                                            ' Used as the type name for "absolute"
                                            ' characteristics without a label.
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            If CF_Par = "" Then
                                                cf_nr = cf_nr + 1
                                                CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            End If
                                            ' The symbol goes through WertFilter, after one blank
                                            ' line has been skipped.
                                            Symbol = WertFilter(CF_Par)
                                    End Select

                                    Select Case Trim(LCase(Left(CF_Par, 16)))
                                        ' nominal2 becomes PM.Strategie for resultelement
                                        ' types, unless mean-value elements set "Elements".
                                        Case "formulaordialog:"
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            If CF_Par = "" Then
                                                cf_nr = cf_nr + 1
                                                CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            End If
                                            ' nominal2 takes the value line through WertFilter,
                                            ' skipping one blank line. PM.FormulaOrDialog was
                                            ' given the line right after the key, even a blank
                                            ' one.
                                            nominal2 = WertFilter(CF_Par)

                                    End Select

                                    Select Case Trim(LCase(Left(CF_Par, 7)))
                                        Case "coordb:"
                                            ' coordB:, coordC: and coordD: each consume their
                                            ' value line; along and across are renamed after the
                                            ' loop.
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            PM.CoordB = Trim(CF_Par.Replace(")", ""))
                                        Case "coordc:"
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            PM.CoordC = Trim(CF_Par.Replace(")", ""))
                                        Case "coordd:"
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            PM.CoordD = Trim(CF_Par.Replace(")", ""))

                                    End Select

                                    Select Case Trim(LCase(CF_Par))
                                        Case "tolerancezone:"
                                            ' toleranceZone: consumes its value line, with ")"
                                            ' removed.
                                            cf_nr = cf_nr + 1
                                            CF_Par = Trim(Insp_ControllFeatures(cf_nr).Text.Replace("#", ""))
                                            PM.ToleranceZone = Trim(CF_Par.Replace(")", ""))

                                    End Select

                                    Select Case Trim(LCase(Left(CF_Par, 6)))
                                        Case "angle:"
                                            ' Example: "angle: 90)" gives NominalAngle "90". This
                                            ' is checked on every line, not only inside a section.
                                            PM.LocationAngularity.NominalAngle = Trim(Mid(CF_Par, 7).Replace(")", ""))
                                    End Select

                                    Select Case Trim(LCase(Left(CF_Par, 12)))
                                        Case "borepattern:"
                                            PM.BorePattern = Trim(Mid(CF_Par, 13).Replace(")", ""))
                                            ' Needs the reference-system name read earlier from
                                            ' a referenceSystem: ' line.
                                            If LCase(PM.BorePattern) = "true" And Trim(PM.BorePatternData.Name) <> "" Then
                                                SearchBorePatternData(PM.BorePatternData.Name)
                                                ' BorePatternData is replaced by
                                                ' Me.BorePatternFeatures after the search, so the
                                                ' name set from the reference system is now whatever
                                                ' that object holds.
                                                PM.BorePatternData = Me.BorePatternFeatures
                                            End If
                                    End Select

                                Next
                        End Select 'Zeilen auftrennen

                        ' Lowercase is enough here: the mapping after the loop turns it into
                        ' "Gauss" with its print text.
                        Select Case Trim(LCase(PM_5.Evaluation))
                            Case "omgeocurve"
                                PM_5.EvalType = "gauss"
                        End Select

                        ' along and across are renamed to parallel_to and perpendicular_to;
                        ' other values are kept.
                        Select Case Trim(LCase(PM.CoordB))
                            Case "along"
                                PM.CoordB = "parallel_to"
                            Case "across"
                                PM.CoordB = "perpendicular_to"

                        End Select
                        Select Case Trim(LCase(PM.CoordC))
                            Case "along"
                                PM.CoordC = "parallel_to"
                            Case "across"
                                PM.CoordC = "perpendicular_to"

                        End Select
                        Select Case Trim(LCase(PM.CoordD))
                            Case "along"
                                PM.CoordD = "parallel_to"
                            Case "across"
                                PM.CoordD = "perpendicular_to"

                        End Select

                        ' "absolute" characteristics take their type from the label, or from
                        ' the symbol when the label is empty or starts with
                        ' "donotchangemylabel". All others take the type read from the third
                        ' line.
                        Select Case LCase(Trim(MerkmalTyp))
                            ' Example: type "absolute" with an empty label and symbol "Flatness"
                            ' sets KeyForLabel to "Flatness", which is then also what the label
                            ' step below applies.
                            Case "absolute"
                                If LCase(Left(KeyForLabel, 18)) <> "donotchangemylabel" Then
                                    If Trim(KeyForLabel) = "" Then KeyForLabel = Symbol
                                    PM.TolArt = KeyForLabel
                                Else
                                    PM.TolArt = Symbol
                                End If
                            Case Else
                                PM.TolArt = MerkmalTyp
                        End Select
                        ' TolArtTemp keeps the type from before the label override, so the
                        ' zone corrections and the restore after the name mapping see the raw
                        ' type.
                        TolArtTemp = PM.TolArt
                        ' TolArt_OM keeps the type from before the label override and the name
                        ' mapping; only TolArt is changed below.
                        PM.TolArt_OM = PM.TolArt
                        'Geoelemente koregieren
                        Select Case LCase(TolArtTemp)
                            ' Zone settings are read with plane names. For roundness and
                            ' straightness they are renamed, and the limits that do not apply
                            ' are cleared.
                            Case "zoneroundness"
                                ' For roundness the first partial limit is passed to
                                ' WinkelAusBogenMass with 10 as its second argument; the second
                                ' limit and the critical angle are cleared.
                                PM.GDT_Zone.PartialLimit1 = WinkelAusBogenMass(PM.GDT_Zone.PartialLimit1, 10)

                                PM.GDT_Zone.PartialLimit2 = ""
                                PM.GDT_Zone.criticalAngle = ""

                                Select Case LCase(PM.GDT_Zone.EvaluationType)
                                    Case "ownplain"
                                        PM.GDT_Zone.EvaluationType = "own_circle"
                                    Case "overallplain"
                                        PM.GDT_Zone.EvaluationType = "overall_circle"
                                End Select

                                Select Case LCase(PM.GDT_Zone.TypeOfOutput)
                                    Case "maxflatness"
                                        PM.GDT_Zone.TypeOfOutput = "max_roundness"
                                    Case "outoftol"
                                        PM.GDT_Zone.TypeOfOutput = "out_of_tol"
                                    Case "allevenness"
                                        PM.GDT_Zone.TypeOfOutput = "all_roundness"
                                End Select
                            ' Straightness keeps only the first partial limit and clears the
                            ' second limit, the critical angle and the critical radius.
                            Case "zonestraightnessrec"
                                PM.GDT_Zone.PartialLimit2 = ""
                                PM.GDT_Zone.criticalAngle = ""
                                PM.GDT_Zone.criticalRadius = ""

                                Select Case LCase(PM.GDT_Zone.EvaluationType)
                                    Case "ownplain"
                                        PM.GDT_Zone.EvaluationType = "own_line"
                                    Case "overallplain"
                                        PM.GDT_Zone.EvaluationType = "overall_line"
                                End Select

                                Select Case LCase(PM.GDT_Zone.TypeOfOutput)
                                    Case "maxflatness"
                                        PM.GDT_Zone.TypeOfOutput = "max_straightness"
                                    Case "outoftol"
                                        PM.GDT_Zone.TypeOfOutput =
                                            "out_of_tol"
                                    Case "allevenness"
                                        PM.GDT_Zone.TypeOfOutput = "all_straightness"
                                End Select
                            ' Flatness keeps both partial limits and the critical angle and clears
                            ' only the critical radius.
                            Case "zoneflatness"

                                PM.GDT_Zone.criticalRadius = ""

                                Select Case LCase(PM.GDT_Zone.EvaluationType)
                                    Case "ownplain"
                                        PM.GDT_Zone.EvaluationType = "own_plain"
                                    Case "overallplain"
                                        PM.GDT_Zone.EvaluationType = "overall_plain"
                                End Select

                                Select Case LCase(PM.GDT_Zone.TypeOfOutput)
                                    Case "maxflatness"
                                        PM.GDT_Zone.TypeOfOutput = "max_zone"
                                    Case "outoftol"
                                        PM.GDT_Zone.TypeOfOutput = "out_of_tol"
                                    Case "allevenness"
                                        PM.GDT_Zone.TypeOfOutput = "all_zones"
                                End Select

                        End Select


                        ' The label replaces the type for every characteristic unless it
                        ' starts with "donotchangemylabel", whatever the type is. An empty
                        ' label therefore leaves TolArt empty. The zone types are restored
                        ' below, but any other empty TolArt skips every output row further
                        ' down.
                        If LCase(Left(KeyForLabel, 18)) <> "donotchangemylabel" Then
                            PM.TolArt = KeyForLabel
                        End If

                        ' Single-letter labels x, y and z become axis tolerance names; an empty
                        ' type is left empty.
                        Select Case LCase(PM.TolArt)
                            Case "x"
                                PM.TolArt = "X-Tol"
                            Case "y"
                                PM.TolArt = "Y-Tol"
                            Case "z"
                                PM.TolArt = "Z-Tol"
                            Case ""
                        End Select

                        ' The prefix checks run from short to long prefixes, each on the value
                        ' left by the ones before it.
                        Select Case Left(LCase(PM.TolArt), 2)
                            ' Example: label "a1" becomes "proj. Angle 1", and the later prefix
                            ' checks then see "proj." and leave it.
                            Case "a1"
                                PM.TolArt = "proj. Angle 1"
                            Case "a2"
                                PM.TolArt = "proj. Angle 2"
                        End Select

                        Select Case Left(LCase(PM.TolArt), 3)
                            Case "a1i"
                                PM.TolArt = "proj. Angle 1"
                            Case "a2i"
                                PM.TolArt = "proj. Angle 2"
                        End Select
                        Select Case Left(LCase(PM.TolArt), 4)
                            Case "form"
                                PM.TolArt = "Form"
                        End Select
                        ' Examples: "gdtPosition" matches "gdtpos" and becomes "Position", and
                        ' "diameter" becomes "D-Tol".
                        Select Case Left(LCase(PM.TolArt), 6)
                            Case "xvalue"
                                PM.TolArt = "X-Tol"
                            Case "yvalue"
                                PM.TolArt = "Y-Tol"
                            Case "zvalue"
                                PM.TolArt = "Z-Tol"
                            Case "diamet"
                                PM.TolArt = "D-Tol"
                            Case "gdtsym"
                                PM.TolArt = "DIN-Symmetrie"
                            Case "gdtcon"
                                PM.TolArt = "DIN-Konzentrizität"
                            Case "gdtpos"
                                PM.TolArt = "Position"



                        End Select

                        Select Case Left(LCase(PM.TolArt), 7)
                            Case "gdtflat"
                                PM.TolArt = "DIN-Ebenheit"
                            Case "gdtperp"
                                PM.TolArt = "DIN-Rechtwinkligkeit"

                        End Select

                        ' Example: "gdtRoundness" passes the shorter checks unchanged and becomes
                        ' "DIN-Rundheit" here.
                        Select Case Left(LCase(PM.TolArt), 8)
                            Case "gdtround"
                                PM.TolArt = "DIN-Rundheit"
                            Case "waveness"
                                PM.TolArt = "Welligkeit"
                            Case "position"
                                PM.TolArt = "Position"

                        End Select

                        Select Case Left(LCase(PM.TolArt), 10)
                            Case "distance2d"
                                ' Example: "distance2d" becomes "2D-Distanz", which later selects
                                ' the axis-suffix lookup of user attributes.
                                PM.TolArt = "2D-Distanz"
                            Case "gdtprofile"
                                PM.TolArt = "DIN-Profil"

                        End Select

                        Select Case Left(LCase(PM.TolArt), 11)
                            Case "gdtpospol2d"
                                PM.TolArt = "Pos-pol-2D"
                            Case "gdtrunround"
                                PM.TolArt = "DIN-Rundlauf"
                        End Select

                        Select Case Left(LCase(PM.TolArt), 12)
                            Case "lengthofaxis"
                                PM.TolArt = "lengthofaxis"
                        End Select

                        Select Case Left(LCase(PM.TolArt), 13)
                            Case "resultelement"
                                ' For resultelement types the strategy is the formulaOrDialog
                                ' value, unless mean-value elements later set it to "Elements";
                                ' the type name itself is kept.
                                PM.Strategie = nominal2
                        End Select

                        Select Case Left(LCase(PM.TolArt), 14)
                            Case "coordpolradius"
                                ' Example: "coordPolRadius" becomes "Polar-Pos Radius".
                                PM.TolArt = "Polar-Pos Radius"
                        End Select

                        ' Zone types keep their raw name whatever label was set.
                        If Trim(TolArtTemp) <> "" Then
                            Select Case LCase(TolArtTemp)
                                Case "zoneroundness"
                                    PM.TolArt = "zoneroundness"
                                Case "zonestraightnessrec"
                                    PM.TolArt = "zonestraightnessrec"
                                Case "zoneflatness"
                                    PM.TolArt = "zoneflatness"
                            End Select
                        End If

                        ' An empty TolArt skips every output row, the unit conversion and the PM_5
                        ' clean-up below; the PM is still stored.
                        If Trim(PM.TolArt) <> "" Then
                            ' These types get a lower tolerance of zero. 2d-distanz and
                            ' din-profil are listed so they keep the parsed value.
                            Select Case LCase(PM.TolArt)
                                Case "2d-distanz"
                                Case "din-ebenheit"
                                    ' Example: a flatness characteristic with lowerTolerance:
                                    ' -0.02 still gets TolU "0.00000".
                                    PM.TolU = "0.00000"
                                Case "din-rundheit"
                                    PM.TolU = "0.00000"
                                Case "welligkeit"
                                    PM.TolU = "0.00000"
                                Case "din-rundlauf"
                                    PM.TolU = "0.00000"
                                Case "din-profil"
                                Case "form"
                                    PM.TolU = "0.00000"
                            End Select

                            Select Case LCase(PM.Delta)
                                Case "deltax"
                                    ' The nominal is copied into one coordinate only; deltaR,
                                    ' deltaA and delta3 set only DeltaType.
                                    PM.x = PM.SollWert
                                    PM.DeltaType = "x"
                                Case "deltay"
                                    PM.y = PM.SollWert
                                    PM.DeltaType = "y"
                                Case "deltaz"
                                    PM.Z = PM.SollWert
                                    PM.DeltaType = "z"
                                Case "deltar"
                                    PM.DeltaType = "r"
                                Case "deltaa"
                                    PM.DeltaType = "a"
                                Case "delta3"
                                    PM.DeltaType = "3d"
                            End Select

                            ' Missing limits fall back to plus and minus Tolpm: Tolpm "0.05"
                            ' gives TolO "0.05" and TolU "-0.05". Without Tolpm, TolU becomes
                            ' "-", the same text that marks a missing lower limit.
                            Select Case LCase(PM.TolO)
                                Case ""
                                    PM.TolO = PM.Tolpm
                            End Select

                            Select Case LCase(PM.TolU)
                                Case ""
                                    PM.TolU = "-" + PM.Tolpm
                            End Select

                            'Parameter kopieren
                            If Val(p_prn(0)) > 0 Then
                                ' Each formula entry writes ID, kind, formula text and the
                                ' value it replaces, then sets that field to "formel". A
                                ' second entry of the same kind therefore writes "formel" as
                                ' its replaced value, and Comment entries write an empty one.
                                ' uppertol and tolvalue both replace TolO, and nominal and
                                ' actual both replace SollWert.
                                For zp = 1 To p_prn(0)
                                    rowout = ""
                                    ' Example: SollWert "10" with one nominal entry writes ID,
                                    ' "nominal", the formula text and "10", and then SollWert
                                    ' becomes "formel".
                                    Select Case LCase(p_prn(zp))
                                        Case "lowertol"
                                            rowout = PM.TolU
                                            PM.TolU = "formel"
                                        Case "uppertol"
                                            rowout = PM.TolO
                                            PM.TolO = "formel"
                                        Case "tolvalue"
                                            rowout = PM.TolO
                                            PM.TolO = "formel"
                                        Case "nominal"
                                            rowout = PM.SollWert
                                            PM.SollWert = "formel"
                                        Case "actual"
                                            rowout = PM.SollWert
                                            PM.SollWert = "formel"


                                    End Select
                                    ' Columns are ID, kind, formula text and replaced value,
                                    ' separated by Chr(20).
                                    IoOut_51_(0) = Trim(ID)
                                    IoOut_51_(1) = p_prn(zp)
                                    IoOut_51_(2) = p(zp)
                                    IoOut_51_(3) = rowout
                                    _outputLine51 = IoOut_51_(0) + Chr(20) + IoOut_51_(1) + Chr(20) + IoOut_51_(2) + Chr(20) + IoOut_51_(3)
                                    ' FormulaWriter gets one row per queued entry, in the order
                                    ' the entries were met.
                                    FormulaWriter.WriteLine(_outputLine51)

                                Next
                            End If

                            ' Mean-value rows are written only when at least one controlFeature:
                            ' line was collected in omCFAverage mode.
                            If PM.MittelwertElementZaehler > 0 Then
                                ' Overrides any Strategie taken from nominal2.
                                PM.Strategie = "Elements"

                                For zm = 0 To PM.MittelwertElemente.Count - 1
                                    IoOut_58_(0) = Trim(ID)
                                    IoOut_58_(1) = "MittelwertElement"
                                    IoOut_58_(2) = PM.MittelwertElemente(zm)
                                    ' Example: ID "M1" with one element writes "M1",
                                    ' "MittelwertElement" and the element text, joined by Chr(20).
                                    _outputLine58 = IoOut_58_(0) + Chr(20) + IoOut_58_(1) + Chr(20) + IoOut_58_(2)
                                    MeanValueWriter.WriteLine(_outputLine58)

                                Next
                            End If

                            ' Pre and post parameters are not filled in this method; rows are
                            ' written from whatever the PM already holds.
                            If PM.PMPrePara IsNot Nothing Then
                                If PM.PMPrePara.Count > 0 Then
                                    For zpr = 0 To PM.PMPrePara.Count - 1
                                        ' Blank entries and entries holding only a quote are
                                        ' not written.
                                        If Trim(PM.PMPrePara(zpr)) <> "" And Trim(PM.PMPrePara(zpr)) <> "'" Then

                                            ' Rows are ID, "PreParam" and the parameter text.
                                            IoOut_52_(0) = Trim(ID)
                                            IoOut_52_(1) = "PreParam"
                                            IoOut_52_(2) = PM.PMPrePara(zpr)
                                            _outputLine52 = IoOut_52_(0) + Chr(20) + IoOut_52_(1) + Chr(20) + IoOut_52_(2)
                                            PostPreWriter.WriteLine(_outputLine52)
                                        End If
                                    Next
                                End If
                                ' Post parameters use the same filter and are written after all
                                ' pre parameters.
                                If PM.PMPostPara.Count > 0 Then
                                    For zpo = 0 To PM.PMPostPara.Count - 1
                                        If Trim(PM.PMPostPara(zpo)) <> "" And Trim(PM.PMPostPara(zpo)) <> "'" Then

                                            IoOut_52_(0) = Trim(ID)
                                            IoOut_52_(1) = "PostParam"
                                            IoOut_52_(2) = PM.PMPostPara(zpo)
                                            _outputLine52 = IoOut_52_(0) + Chr(20) + IoOut_52_(1) + Chr(20) + IoOut_52_(2)

                                            PostPreWriter.WriteLine(_outputLine52)
                                        End If
                                    Next
                                End If

                            End If

                            'Kommentar
                            If PM.PM_Kommentar.Count > 0 Then
                                ' PM_Kommentar always has its count slot here, so this always
                                ' runs. The count row comes first, then the text lines, then
                                ' the formula comments in parentheses.
                                For zk = 0 To PM.PM_Kommentar.Count - 1

                                    IoOut_59_(0) = Trim(ID)
                                    IoOut_59_(1) = PM.PM_Kommentar(zk)
                                    _outputLine59 = IoOut_59_(0) + Chr(20) + IoOut_59_(1)
                                    CommentWriter.WriteLine(_outputLine59)
                                Next
                                ' When no formula entry was queued, p_prn(0) is 0 and this loop
                                ' writes nothing.
                                For zc = 1 To p_prn(0)
                                    Select Case LCase(p_prn(zc))
                                        Case "comment"
                                            IoOut_59_(0) = Trim(ID)
                                            IoOut_59_(1) = "(" + p(zc) + ")"
                                            _outputLine59 = IoOut_59_(0) + Chr(20) + IoOut_59_(1)
                                            CommentWriter.WriteLine(_outputLine59)
                                    End Select
                                Next
                            End If

                            'Userattribute einlesen
                            Userattribute = New List(Of Userattribute_DEF)

                            Select Case LCase(PM.TolArt)
                                Case "2d-distanz"
                                    ' 2d-distance IDs carry an axis suffix, and their data is
                                    ' looked up under the base ID: "D1_X" and "D1_3D" both use
                                    ' "D1".
                                    Select Case UCase(Right(ID, 2))
                                        Case "_X", "_Y", "_Z", "_R", "_A", "_W"
                                            ' Example: "D1_X" drops two characters and looks up
                                            ' "D1". A 2d-distance ID without one of these suffixes
                                            ' triggers no lookup at all.
                                            Suche_Schleifendaten2(Left(ID, Len(ID) - 2))
                                    End Select
                                    Select Case UCase(Right(ID, 3))
                                        Case "_3D"

                                            Suche_Schleifendaten2(Left(ID, Len(ID) - 3))
                                    End Select
                                Case Else
                                    Suche_Schleifendaten2(ID)
                            End Select

                            For zs = 0 To Userattribute.Count - 1


                                ' Only attributes with a value are written, and any one of
                                ' them sets PM_5.Userattribute to "J".
                                If Trim(Userattribute(zs).Wert) <> "" Then


                                    PM_5.Userattribute = "J"

                                    ' Rows are ID, attribute name and value, each trimmed.
                                    IoOut_67_(0) = Trim(ID)
                                    IoOut_67_(1) = Trim(Userattribute(zs).Name)
                                    IoOut_67_(2) = Trim(Userattribute(zs).Wert)
                                    _outputLine67 = IoOut_67_(0) + Chr(20) + IoOut_67_(1) + Chr(20) + IoOut_67_(2)
                                    UserAttributeWriter.WriteLine(_outputLine67)
                                End If
                            Next


                            'Loop schreiben
                            If Schleife.Anzahl > 0 Then
                                ' With a loop, the range is appended to zeile: type "Position"
                                ' with start 1, end 5 and step 2 gives "Position (1,5,2) ".
                                ' zeile becomes the stored TolArt at the end.
                                zeile = PM.TolArt + " (" + Trim(Schleife.Start) + "," + Trim(Schleife.End_) + "," + Schleife.Step_ + ") "
                                IoOut_53_(0) = Trim(ID)
                                ' The loop row has ID, the constant "1", start, end, step, bracket
                                ' and break condition.
                                IoOut_53_(1) = "1"
                                IoOut_53_(2) = Schleife.Start
                                IoOut_53_(3) = Schleife.End_
                                IoOut_53_(4) = Schleife.Step_
                                IoOut_53_(5) = Schleife.Bracket
                                IoOut_53_(6) = Schleife.BreakCondition
                                _outputLine53 = IoOut_53_(0) + Chr(20) + IoOut_53_(1) + Chr(20) + IoOut_53_(2) + Chr(20) + IoOut_53_(3) + Chr(20) + IoOut_53_(4) + Chr(20) + IoOut_53_(5) + Chr(20) + IoOut_53_(6)
                                LoopWriter.WriteLine(_outputLine53)
                            Else
                                ' Without a loop, the stored type is the mapped TolArt as it is.
                                zeile = PM.TolArt
                            End If


                            If LCase(PM_5.EvalType) = "default" Then
                                ' A "default" that was never resolved takes the eval type held by
                                ' PM_6, which is set only when an evaltype: default line fell
                                ' inside the window.
                                PM_5.EvalType = PM_6.EvalType
                            End If

                            ' Final mapping of the eval type to its canonical name and print
                            ' text; unknown values stay as they are.
                            Select Case LCase(PM_5.EvalType)
                                Case "gauss"
                                    PM_5.EvalType = "Gauss"
                                    PRN_.EvalType = LangString(55)
                                Case "l1"
                                    PM_5.EvalType = "Amount-Element"
                                    PRN_.EvalType = LangString(56)
                                Case "minimum"
                                    PM_5.EvalType = "Minimum"
                                    PRN_.EvalType = LangString(57)
                                Case "minimummaterial"
                                    PM_5.EvalType = "Minimummaterial"
                                    PRN_.EvalType = LangString(58)
                                Case "maximummaterial"
                                    PM_5.EvalType = "Maximummaterial"
                                    PRN_.EvalType = LangString(59)
                                Case "mcc"
                                    PM_5.EvalType = "mcc"
                                    PRN_.EvalType = LangString(60)
                                Case "mic"
                                    PM_5.EvalType = "mic"
                                    PRN_.EvalType = LangString(61)

                            End Select

                            ' Only the exact text "true" turns on the filter text and rows.
                            Select Case PM_5.Filter
                                Case Is = "true"
                                    ' The wave text depends on the filter method: lambda shows the
                                    ' wavelength range, and waves shows the wave count. Any other
                                    ' method keeps the raw method text.
                                    Select Case LCase(PM_5.WellenTyp)
                                        Case "lambda"
                                            ' Val reads only up to the first character that is
                                            ' not part of a number, so "2,5" counts as 2.
                                            ' Wavelengths 2.5 and 8 give the LangString(80) and
                                            ' (84) texts, then "2.5", LangString(74), "8 mm ".
                                            PM_5.WellenTyp = LangString(80) + " " + LangString(84) + " " + Trim(Str(Val(PM_5.Wellenlaenge))) + " " + LangString(74) + " " + Trim(Str(Val(PM_5.WellenlaengeBis))) + " mm "
                                        Case "waves"
                                            ' Example: AnzahlWellen "50" gives LangString(82),
                                            ' then " 50 W/U".
                                            PM_5.WellenTyp = LangString(82) + " " + Trim(Str(Val(PM_5.AnzahlWellen))) + " W/U"

                                    End Select

                                    Select Case LCase(PM_5.FilterTyp)
                                        Case "gauss"
                                            ' Only gauss is renamed; other filter types are shown
                                            ' as read.
                                            PM_5.FilterTyp = "Gauss"
                                    End Select
                                    Select Case LCase(PM_5.FilterArt)
                                        Case "band"
                                            PM_5.FilterArt = LangString(76)
                                            ' A band filter appends LangString(74) and the upper
                                            ' wave count to the wave text.
                                            PM_5.WellenTyp = PM_5.WellenTyp + " " + LangString(74) + " " + Trim(Str(Val(PM_5.AnzahlWellenBis))) + " W/U"
                                        Case "low"
                                            PM_5.FilterArt = LangString(75)
                                        Case "high"
                                            PM_5.FilterArt = LangString(77)
                                    End Select

                                    Select Case Trim(PM_5.ConnectSegments)
                                        Case "true"

                                            ' The combined filter text joins the wave text, filter
                                            ' type, filter kind and connect-segments state with "
                                            ' / ", and it replaces the "true" in PM_5.Filter.
                                            PM_5.Filter = PM_5.WellenTyp + " / " + LangString(88) + ": " + PM_5.FilterTyp + " / " + LangString(89) +
                                                                ": " + PM_5.FilterArt + " / " + LangString(83) + ": " + LangString(92)
                                        Case Else
                                            PM_5.Filter = PM_5.WellenTyp + " / " + LangString(88) + ": " + PM_5.FilterTyp + " / " + LangString(89) +
                                                                ": " + PM_5.FilterArt + " / " + LangString(83) + ": N"
                                    End Select
                                    ' Three rows per characteristic: wave text, filter type
                                    ' and filter kind.
                                    IoOut_65_(0) = Trim(ID)
                                    ' The row labels are LangString(85), (88) and (89); the
                                    ' combined PM_5.Filter text itself is not written here.
                                    IoOut_65_(1) = LangString(85)
                                    IoOut_65_(2) = PM_5.WellenTyp
                                    _outputLine65 = IoOut_65_(0) + Chr(20) + IoOut_65_(1) + Chr(20) + IoOut_65_(2)
                                    FilterWriter.WriteLine(_outputLine65)

                                    IoOut_65_(0) = Trim(ID)
                                    IoOut_65_(1) = LangString(88)
                                    IoOut_65_(2) = PM_5.FilterTyp
                                    _outputLine65 = IoOut_65_(0) + Chr(20) + IoOut_65_(1) + Chr(20) + IoOut_65_(2)
                                    FilterWriter.WriteLine(_outputLine65)

                                    IoOut_65_(0) = Trim(ID)
                                    IoOut_65_(1) = LangString(89)
                                    IoOut_65_(2) = PM_5.FilterArt
                                    _outputLine65 = IoOut_65_(0) + Chr(20) + IoOut_65_(1) + Chr(20) + IoOut_65_(2)
                                    FilterWriter.WriteLine(_outputLine65)
                            End Select

                            Select Case PM_5.Ausreisser
                                Case Is = "true"
                                    ' The upper wave count loses everything from its first
                                    ' ")".
                                    pos = InStr(PM_5.AusreisserAnzahlWellenBis, ")")
                                    If pos > 0 Then PM_5.AusreisserAnzahlWellenBis = Left(PM_5.AusreisserAnzahlWellenBis, pos - 1)

                                    Select Case LCase(PM_5.AusreisserTyp)
                                        Case "lambda"
                                            ' Example: lambda with wavelengths 2 and 8 and factors
                                            ' 3 and 4 gives LangString(80), (84), "2",
                                            ' LangString(74), then "8 mm ih/ah WKS. 3 / 4".
                                            PM_5.AusreisserTyp = LangString(80) + " " + LangString(84) + " " + Trim(Str(Val(PM_5.AusreisserWellenlaenge))) + " " + LangString(74) + " " + Trim(Str(Val(PM_5.AusreisserWellenlaengeBis))) + " mm ih/ah WKS. " + Trim(Str(Val(PM_5.AusreisserFaktorInnerhalb))) + " / " + Trim(Str(Val(PM_5.AusreisserFaktorAusserhalb)))
                                        Case "waves"
                                            PM_5.AusreisserTyp = Trim(Str(Val(PM_5.AusreisserAnzahlWellen))) + " " + LangString(74) + " " + Trim(Str(Val(PM_5.AusreisserAnzahlWellenBis))) + " " + LangString(82) + " ih/ah WKS. " + Trim(Str(Val(PM_5.AusreisserFaktorInnerhalb))) + " / " + Trim(Str(Val(PM_5.AusreisserFaktorAusserhalb)))

                                    End Select

                                    Select Case LCase(PM_5.AusreisserBereich)
                                        Case "outlier"
                                            PM_5.AusreisserBereich = LangString(79)
                                        Case "neighbour"
                                            ' Example: neighbour with 5 neighbours gives "5 "
                                            ' followed by LangString(86).
                                            PM_5.AusreisserBereich = Trim(Str(Val(PM_5.AusreisserAnzahlNachbarn))) + " " + LangString(86)
                                    End Select
                                    ' Example: type text T, range text R and iteration "3" give "T
                                    ' / R / IT 3".
                                    PM_5.Ausreisser = PM_5.AusreisserTyp + " / " + PM_5.AusreisserBereich + " / IT " + PM_5.Iteration

                                    ' Four rows per characteristic: inner factor, outer
                                    ' factor, type text and range text.
                                    IoOut_66_(0) = Trim(ID)
                                    IoOut_66_(1) = LangString(45)
                                    ' The factors are written as Val of the first value read, so
                                    ' "3)" is written as "3".
                                    IoOut_66_(2) = Trim(Str(Val(PM_5.AusreisserFaktorInnerhalb)))
                                    _outputLine66 = IoOut_66_(0) + Chr(20) + IoOut_66_(1) + Chr(20) + IoOut_66_(2)
                                    OutlierWriter.WriteLine(_outputLine66)

                                    IoOut_66_(0) = Trim(ID)
                                    IoOut_66_(1) = LangString(46)
                                    IoOut_66_(2) = Trim(Str(Val(PM_5.AusreisserFaktorAusserhalb)))
                                    _outputLine66 = IoOut_66_(0) + Chr(20) + IoOut_66_(1) + Chr(20) + IoOut_66_(2)
                                    OutlierWriter.WriteLine(_outputLine66)

                                    IoOut_66_(0) = Trim(ID)
                                    IoOut_66_(1) = LangString(81)
                                    IoOut_66_(2) = PM_5.AusreisserTyp
                                    _outputLine66 = IoOut_66_(0) + Chr(20) + IoOut_66_(1) + Chr(20) + IoOut_66_(2)
                                    OutlierWriter.WriteLine(_outputLine66)

                                    IoOut_66_(0) = Trim(ID)
                                    IoOut_66_(1) = LangString(87)
                                    IoOut_66_(2) = PM_5.AusreisserBereich
                                    _outputLine66 = IoOut_66_(0) + Chr(20) + IoOut_66_(1) + Chr(20) + IoOut_66_(2)
                                    OutlierWriter.WriteLine(_outputLine66)

                            End Select

                            Select Case LCase(zeile)
                                Case "angle", "apexangle", "a1", "a2", "a1i", "a2i", "apexanglehalf", "anglebf", "coordpolangle"
                                    ' For angle types, the nominal and both limits pass through
                                    ' WinkelAusBogenMass with the plan's decimal places. The
                                    ' comparison uses zeile, so a type with a loop range appended
                                    ' takes the Case Else path.
                                    PM.SollWert = WinkelAusBogenMass(PM.SollWert, MeasurementPlan.Kommastellen)

                                    PM.TolO = WinkelAusBogenMass(PM.TolO, MeasurementPlan.Kommastellen)


                                    PM.TolU = WinkelAusBogenMass(PM.TolU, MeasurementPlan.Kommastellen)


                                Case Else
                                    ' Formula nominals keep the text "formel"; all others pass
                                    ' through Wandlewert. The limits are not changed on this path.
                                    If LCase(PM.SollWert) <> "formel" Then PM.SollWert = Wandlewert(PM.SollWert, MeasurementPlan.Kommastellen)

                            End Select

                            Select Case LCase(zeile)
                                Case "angle", "apexangle", "a1", "a2", "a1i", "a2i", "coordpolangle"
                                Case Else
                                    ' WandleMassEinheit is called with "mm" and the plan's
                                    ' MassEinheit and Kommastellen for every type except those
                                    ' listed; apexanglehalf and anglebf are not in this list.
                                    WandleMassEinheit("mm", MeasurementPlan.MassEinheit, MeasurementPlan.Kommastellen)
                            End Select

                            If Trim(PM_5.Filter) = "" Then
                                ' An empty PM_5 filter or outlier text falls back to the PM's own
                                ' value before "false" is cleared.
                                PM_5.Filter = Trim(PM.Filter)
                            End If
                            If Trim(PM_5.Ausreisser) = "" Then
                                PM_5.Ausreisser = Trim(PM.Ausreisser)
                            End If

                            ' "false" is cleared, so only enabled settings remain in PM_5.
                            Select Case Trim(LCase(PM_5.Filter))
                                Case "false"
                                    PM_5.Filter = ""
                            End Select
                            Select Case Trim(LCase(PM_5.Ausreisser))
                                Case "false"
                                    PM_5.Ausreisser = ""
                            End Select

                            'Plattenblatt
                            Select Case LCase(PM.TolArt)
                                Case "blade"
                                    ' Blade types get more data from SuchePMDaten under this ID.
                                    SuchePMDaten(ID, PM.TolArt)

                            End Select

                            PM.Maskiert = PM_Reihenfolge(z).Masked
                            ' "on" from the order list is kept; otherwise PruefeObMaskiert
                            ' decides.
                            If LCase(PM.Maskiert) <> "on" Then PM.Maskiert = PruefeObMaskiert(ID)
                            ' These types drop strategy, eval type, filter and outlier from
                            ' PM_5.
                            Select Case Trim(LCase(PM.TolArt))
                                Case "profile"
                                    PM.Strategie = ""
                                    PM_5.EvalType = ""
                                    PM_5.Filter = ""
                                    PM_5.Ausreisser = ""
                                Case "distance"
                                    PM.Strategie = ""
                                    PM_5.EvalType = ""
                                    PM_5.Filter = ""
                                    PM_5.Ausreisser = ""
                                Case "distancerec"
                                    PM.Strategie = ""
                                    PM_5.EvalType = ""
                                    PM_5.Filter = ""
                                    PM_5.Ausreisser = ""
                                Case "distancecart"
                                    PM.Strategie = ""
                                    PM_5.EvalType = ""
                                    PM_5.Filter = ""
                                    PM_5.Ausreisser = ""
                                Case "din-profil"
                                    PM.Strategie = ""
                                    PM_5.EvalType = ""
                                    PM_5.Filter = ""
                                    PM_5.Ausreisser = ""
                                Case "profileofaline"
                                    PM.Strategie = ""
                                    PM_5.EvalType = ""
                                    PM_5.Filter = ""
                                    PM_5.Ausreisser = ""
                                Case "radiusd2"
                                    PM.Strategie = ""
                                    PM_5.EvalType = ""
                                    PM_5.Filter = ""
                                    PM_5.Ausreisser = ""
                                Case "curveform"
                                    PM.Strategie = ""
                                    PM_5.EvalType = ""
                                    PM_5.Filter = ""
                                    PM_5.Ausreisser = ""
                            End Select
                        End If
                    End If
                End If

                ' This runs for every ID found in SatzNr_PM, parsed or not.
                If SatzNr_PM.ContainsKey(ID) = True Then
                    ' A characteristic without its own filter takes the filter of its measure
                    ' element.
                    If Trim(PM.Filter) = "" And MeasureElements.ContainsKey(SatzNr_PM(ID).RefMMNR) = True Then
                        ' The measure element is found through RefMMNR, and only an empty
                        ' PM.Filter is replaced.
                        PM.Filter = MeasureElements(SatzNr_PM(ID).RefMMNR).Filter
                    End If

                    ' Ref_ME records the referenced measure element number even when
                    ' MeasureElements does not hold it.
                    PM.Ref_ME = SatzNr_PM(ID).RefMMNR
                End If


                ' TolArt is replaced by zeile here, so the stored type is whatever zeile holds
                ' at this point. That is the mapped name plus any loop range, "TextElement"
                ' for text elements, and "" for IDs whose block was not parsed.
                PM.TolArt = zeile


                ' MMID is the characteristic's own ID, the same key used in CheckFeatures and in
                ' every output row.
                PM.MMID = ID
                ' The eval type comes from PM_6 when PM_5 says "default", otherwise from PM_5.
                ' If that is empty, it comes from Geometry.
                If Trim(LCase(PM_5.EvalType)) = "default" Then
                    PM.EvalType = PM_6.EvalType
                Else
                    PM.EvalType = PM_5.EvalType
                End If

                If Trim(PM.EvalType) = "" Then
                    PM.EvalType = Geometry.EvalType
                End If
                ' A repeated ID is parsed and its rows are written again, but only the first
                ' PM is kept and counted.
                If CheckFeatures.ContainsKey(ID) = False Then

                    CheckFeatures.Add(ID, PM)
                    ' The progress step never goes past MaxSteps.
                    If Status.AktStep < Status.MaxSteps Then Status.AktStep += 1
                End If

            Next

            ' AnzahlPM counts the distinct IDs stored, not the entries of PM_Reihenfolge.
            MeasurementPlan.AnzahlPM = CheckFeatures.Count
            ' Also runs after a cancel, since cancelling only leaves the loop. It does not run
            ' when an exception reaches the Catch.
            OutputFiles("close")

        Catch ex As Exception
            ' The exception is not rethrown; the caller sees it only through FatalErrors and
            ' the log.
            FatalErrors += 1
            ' The log entry holds LangString(128), the message and the stack trace;
            ' OutputFiles("close") is not reached on this path.
            Logfile("", LangString(128) + vbNewLine + ex.Message + vbNewLine + ex.StackTrace)
        End Try

    End Sub
End Class
