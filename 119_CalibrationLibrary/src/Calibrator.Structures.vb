' Declares the record types nested in Calibrator, grouped into regions by the data they carry.
' Each is a Structure with public fields and no methods, so every assignment, argument pass or
' read from a list copies the whole record. Most fields are String, so numbers and flags travel as
' text and need conversion before any arithmetic or comparison; only a few are Integer, Double or
' Boolean. Several records embed others by value (PM_Data holds Position_DEF,
' ProjectedTolerance_DEF and a List of SpecialFunctions_DEF). Their List fields start as Nothing
' and are shared by reference between copies of the enclosing record.
Partial Public Class Calibrator
#Region "Private data members"
#Region "Records"
#Region "Public"
    ''' <summary>
    ''' Three text fields and nothing else; a default instance has all three as Nothing, so a caller
    ''' checking ID should use String.IsNullOrEmpty rather than testing only for an empty string.
    ''' </summary>
    Structure Rückruf_DEF
        Dim ID As String
        Dim Strategie As String
        Dim RückrufAdresse As String
    End Structure

    ''' <summary>
    ''' Embedded by value in PM_Data.ProjectedTolerance, so writing pm.ProjectedTolerance.Length1
    ''' works on a local PM_Data variable but is a compile error on an element of a List(Of
    ''' PM_Data); the element has to be copied out, changed and stored back.
    ''' </summary>
    Structure ProjectedTolerance_DEF
        Dim Length1 As String
    End Structure


#Region "PP related"
#Region "MPF related"
    ''' <summary>
    ''' End and Step are reserved words in Visual Basic, hence End_ and Step_; the loop bounds are
    ''' text while Anzahl is an Integer that reads 0 until set.
    ''' </summary>
    Structure Schleife_DEF
        Dim Start As String
        Dim End_ As String
        Dim Step_ As String
        Dim Bracket As String
        Dim BreakCondition As String
        Dim Anzahl As Integer
    End Structure
#End Region
#End Region

#Region "TPT"
    ''' <summary>
    ''' Every field here, counts and probe angles included, is a String, so a point count such as
    ''' "12" must be converted with Integer.Parse or TryParse before it can drive a loop.
    ''' </summary>
    Structure PointSet_DEF
        Dim Name As String
        Dim Schrittweite As String
        Dim AnzahlPunkte As String
        Dim Vertices As String
        Dim AntastStrategie As String
        Dim ScanMode As String
        Dim PointsDefinition As String
        Dim Strategie As String
        Dim Speed As String
        Dim TastSystemName As String
        Dim TasterNummer As String
        Dim TasterName As String
        Dim TasterAngleA As String
        Dim TasterAngleB As String
    End Structure
#End Region

#Region "TP2"
    ''' <summary>
    ''' ReihenFolge is the only numeric field and defaults to 0, so unset rows all share order 0 and
    ''' keep whatever order their container gives them.
    ''' </summary>
    Structure SonderZeile_DEF
        Dim Wert As String
        Dim ReihenFolge As Integer
        Dim Richtung As String
        ''' <summary>
        ''' Starts as Nothing; it needs New List(Of String) before the first Add, otherwise Add
        ''' throws NullReferenceException.
        ''' </summary>
        Dim Values As List(Of String)
        Dim Type As String

    End Structure
#End Region
#End Region
#Region "PP related"
    ''' <summary>
    ''' Pairs an ID with a level as text; compared with PM_Reihenfolge_DEF below it lacks the
    ''' masking flag and the record-number range.
    ''' </summary>
    Structure ME_Reihenfolge_DEF
        Dim ID As String
        Dim Ebene As String
    End Structure

    Structure PM_Reihenfolge_DEF
        Dim ID As String
        Dim Ebene As String
        Dim Masked As String
        ''' <summary>
        ''' Startsatz and EndSatz are Integers that default to 0, so a record whose range was never
        ''' filled reads as the range 0 to 0 instead of as missing.
        ''' </summary>
        Dim Startsatz As Integer
        Dim EndSatz As Integer
    End Structure


    ''' <summary>
    ''' Maskiert is text, not Boolean, so whatever values mark a group as masked are strings and are
    ''' compared as strings.
    ''' </summary>
    Structure PM_Gruppen_DEF
        Dim Name As String
        Dim Maskiert As String
        ''' <summary>
        ''' A copy of this record refers to the same list, so adding a name through one copy also
        ''' shows up through every other copy.
        ''' </summary>
        Dim enthaltenes_PM As List(Of String)
    End Structure


    ''' <summary>
    ''' Test-plan-level record; every scalar field is a String, including counts, dates and the
    ''' expansion coefficient, so none of them is range-checked by its type.
    ''' </summary>
    Structure PP_Data
        Dim AblaufMode As String
        Dim AnlageDatum As String
        Dim AnlageName As String
        Dim AnzahlME As String
        Dim AnzahlPM As String
        Dim AchsEndenBeiDinPos As String
        Dim AenderungdDatum As String
        Dim AenderungName As String
        Dim CalypsoVersion As String
        Dim ErweitertePositionsAusgabe As String
        Dim ErweiterteTailungsAusgabe As String
        Dim ErweiterteLinienFlaechenAusgabe As String
        Dim FehlendeBohrung As String
        Dim GruppenImPraesProto As String
        Dim Gesamtergebnis_Einfuegen As String
        Dim Kommastellen As String
        Dim KoordinatenamenErwPosAusgabe As String
        Dim MassEinheit As String
        Dim PPName As String
        Dim PP_Ausdehnungskoeffizient As String
        Dim Protokollausgabeformat As String
        Dim Protokoll_Ruecksetzen As String
        ''' <summary>
        ''' Three independent lists that each start as Nothing; each needs its own New before use,
        ''' and the record's copies all share them.
        ''' </summary>
        Dim PP_Parameter As List(Of String)
        Dim PostPara As List(Of String)
        Dim PrePara As List(Of String)
        Dim ResetBaseSystemCNC As String
        Dim Software As String
        Dim SpeicherVersion As String
        Dim StandardGeschw As String
        Dim StandardSicherheitsAbstand As String
        Dim StandardAbtastweg As String
        Dim TastSystemName As String
        Dim TempCompensation As String
        Dim TolModus As String
        Dim Version As String
        Dim WarnGrenzePM As String
        Dim WarnGrenzeME As String

        ''' <summary>
        ''' ZwangseingabeStartparameter
        ''' </summary>
        ''' <remarks>
        ''' Zwangseingabe beim Start der PRF Datei
        ''' </remarks>
        Dim ZwangseingabeStartparameter As String

    End Structure


    ''' <summary>
    ''' The largest record; it combines scalar settings, Boolean output switches, embedded records
    ''' and lists, and because it is a value type each copy of it duplicates every field except the
    ''' list contents, which stay shared.
    ''' </summary>
    Structure PM_Data
        Dim AblaufMode As String
        Dim AchsEndenBeiDinPos As String
        Dim AenderungdDatum As String
        ''' <summary>
        ''' The Boolean switches default to False, so a freshly declared PM_Data has every one of
        ''' them off until set.
        ''' </summary>
        Dim Angle1A As Boolean
        Dim Angle2A As Boolean
        Dim AnglePos As Boolean
        Dim AngleMode As String
        Dim AntastStrategie As String
        Dim AntastKraft As String
        Dim AntastVerhaltenPasTast As String
        Dim AntastDynamik As String
        Dim AnzahlPunkte As String
        Dim AnzahlWellen As String
        Dim AnzahlWellenBis As String
        Dim Ausreisser As String
        Dim AusreisserFaktorInnerhalb As String
        Dim AusreisserFaktorAusserhalb As String
        Dim AusreisserWellenlaenge As String
        Dim AusreisserWellenlaengeBis As String
        Dim AusreisserAnzahlWellen As String
        Dim AusreisserAnzahlWellenBis As String
        Dim AusreisserTyp As String
        Dim AusreisserBereich As String
        Dim AusreisserAnzahlNachbarn As String
        Dim BezugsSystem As String
        Dim BezugsSystem3 As String
        Dim BackawayDistance As String
        Dim BorePattern As String
        ''' <summary>
        ''' Embedded records are copied along with PM_Data, so changing pm.BorePatternData on a copy
        ''' leaves the original untouched.
        ''' </summary>
        Dim BorePatternData As BorePattern_DEF
        Dim ConnectSegments As String
        Dim CoordB As String
        Dim CoordC As String
        Dim CoordD As String
        Dim D As String
        Dim D3 As String
        Dim Delta As String
        Dim DeltaType As String
        Dim Distance As String
        Dim DistanceBetween1 As String
        Dim DistanceBetween2 As String
        Dim DistanceDeterminedFrom1 As String
        Dim DistanceDeterminedFrom2 As String
        Dim DefaultEvalType As String
        Dim Dimension As String
        Dim Diameter As Boolean
        ''' <summary>
        ''' Two parallel lists for stylus and system names; each is a separate object needing its
        ''' own New, and nothing in the type keeps their lengths equal.
        ''' </summary>
        Dim DruckTastername As List(Of String)
        Dim DruckTastSystemName As List(Of String)
        Dim Evaluation As String
        Dim EvalType As String
        Dim ErweitertePositionsAusgabe As String
        Dim ErweiterteTailungsAusgabe As String
        Dim ErweiterteLinienFlaechenAusgabe As String
        Dim Endwinkel As String
        Dim EintauchtiefeFlyscan As String
        Dim Filter As String
        Dim FilterTyp As String
        Dim FilterArt As String
        Dim FeatureInfo As FeatureElement_DEF
        Dim FehlendeBohrung As String
        Dim FormulaOrDialog As String
        Dim Form As Boolean
        Dim Geschwindigkeit As String
        Dim GDT_Zone As GDT_Zone_DEF
        Dim Height As Boolean
        Dim Iteration As String
        Dim IncAngle As Boolean
        Dim IO As String
        Dim KoordinatenamenErwPosAusgabe As String
        Dim KreisringDurchmesser As String
        Dim KreisringCenter_X As String
        Dim KreisringCenter_Y As String
        Dim KreisringCenter_Z As String
        Dim KurvenTyp As String
        Dim Koordinatenart As String
        Dim LocationAngularity As Angularity_DEF
        Dim Maskiert As String
        Dim MassEinheit As String
        Dim Max As Boolean
        Dim Min As Boolean
        Dim Messhoehe1 As String
        Dim Messhoehe2 As String
        Dim Messhoehe3 As String
        Dim Messhoehe4 As String
        Dim MesshoeheMax As String
        Dim MMID As String
        ''' <summary>
        ''' Integer counter that defaults to 0; MittelwertElemente on the next line is a separate
        ''' list, so the counter is not taken from the list's Count.
        ''' </summary>
        Dim MittelwertElementZaehler As Integer
        Dim MittelwertElemente As List(Of String)
        ''' <summary>
        ''' Unlike the Integer counter above, this one is a List(Of String) and needs creating like
        ''' the other lists.
        ''' </summary>
        Dim MittelelementElementZaehler As List(Of String)
        Dim MittelelementElemente As List(Of String)
        Dim PunktModus As String
        Dim PointsDefinition As String
        Dim Punktmaskierung As String
        Dim PunktmaskierungMode As String
        Dim PointMaskStart As String
        Dim PointMaskEnd As String
        Dim Protokollausgabeformat As String
        Dim Protokoll_Ruecksetzen As String
        ''' <summary>
        ''' Two pairs of pre and post lists; PostPara and PrePara share their names with PP_Data
        ''' fields but are separate objects in each record.
        ''' </summary>
        Dim PostPara As List(Of String)
        Dim PrePara As List(Of String)
        Dim PMPostPara As List(Of String)
        Dim PMPrePara As List(Of String)
        Dim PM_Kommentar As List(Of String)
        ''' <summary>
        ''' Embedded Position_DEF value; its five datum strings travel with every copy of this
        ''' record.
        ''' </summary>
        Dim PositionData As Position_DEF
        Dim PrimaryFeatureInfo As FeatureElement_DEF
        Dim ProjectedTolerance As ProjectedTolerance_DEF
        Dim Quality As String
        Dim QuestionStr As String
        Dim R As String
        Dim RtTyp As String
        Dim RtWinkel As String
        Dim RadiusPos As Boolean
        Dim R3 As String
        Dim Ref As String
        Dim RaumAchse As String
        Dim Ref_ME As String
        Dim RefA As String
        Dim RefB As String
        Dim RefC As String
        Dim RefD As String
        Dim RefE As String
        Dim RefF As String
        Dim RefSystem As String
        Dim RefGeo As String
        Dim RotAngle As Boolean
        Dim Radius As Boolean
        Dim SafetyDistance As String
        Dim SafetyGroup As String
        Dim Schrittweite As String
        Dim SelbstZentrierung As String
        Dim SecondaryFeatureInfo As FeatureElement_DEF
        Dim SollWert As String
        Dim StandDev As Boolean
        Dim Strategie As String
        Dim Startwinkel As String
        Dim SpeedInRenvatec As String
        ''' <summary>
        ''' A list of structures: pm.SpecialFunctions(i).Offset = "1" does not compile; read the
        ''' element into a variable, change it, then assign it back to pm.SpecialFunctions(i).
        ''' </summary>
        Dim SpecialFunctions As List(Of SpecialFunctions_DEF)
        Dim SuchWegVor As String
        Dim SuchWegNach As String
        Dim SwitchDisplayedNormVector As String
        Dim TasterName As String
        Dim TasterNummer As String
        Dim TasterName2 As String
        Dim TasterNummer2 As String
        Dim TastSystemName As String
        Dim Text As List(Of String)
        Dim TertiaryFeatureInfo As FeatureElement_DEF
        Dim ToleranceZone As String
        Dim ToStatistic As String
        Dim Typ As String
        Dim TolArt As String
        Dim TolArt_OM As String
        Dim TolO As String
        Dim TolO_Formula As String
        Dim TolU As String
        Dim TolU_Formula As String
        Dim TolO_2 As String
        Dim TolU_2 As String
        Dim Tolpm As String
        Dim TolModus As String
        Dim Version As String
        Dim Wellenlaenge As String
        Dim WellenlaengeBis As String
        Dim WellenTyp As String
        Dim Winkelbereich As String
        Dim WarnGrenzePM As String
        ''' <summary>
        ''' Visual Basic identifiers ignore case, so pm.X and pm.x name this same field, and a
        ''' second field spelled X could not be declared beside it.
        ''' </summary>
        Dim x As String
        Dim y As String
        Dim Z As String
        Dim X_gedreht As String
        Dim Y_gedreht As String
        Dim Z_gedreht As String
        ''' <summary>
        ''' ZWPOS is an Integer defaulting to 0, while the coordinate fields around it are text.
        ''' </summary>
        Dim ZWPOS As Integer
        Dim X3 As String
        Dim Y3 As String
        Dim Z3 As String
    End Structure

    ''' <summary>
    ''' Holds a subset of PM_Data's evaluation and filter fields under matching names; the two are
    ''' distinct types, so values move between them one field at a time.
    ''' </summary>
    Structure PM_5_DEF
        Dim AuswerteArt As String
        Dim AnzahlWellen As String
        Dim AnzahlWellenBis As String
        Dim Ausreisser As String
        Dim AusreisserFaktorInnerhalb As String
        Dim AusreisserFaktorAusserhalb As String
        Dim AusreisserWellenlaenge As String
        Dim AusreisserWellenlaengeBis As String
        Dim AusreisserAnzahlWellen As String
        Dim AusreisserAnzahlWellenBis As String
        Dim AusreisserTyp As String
        Dim AusreisserBereich As String
        Dim AusreisserAnzahlNachbarn As String
        Dim ConnectSegments As String
        Dim Iteration As String
        Dim BezugsSystem As String
        Dim Filter As String
        Dim FilterTyp As String
        Dim FilterArt As String
        Dim Wellenlaenge As String
        Dim WellenlaengeBis As String
        Dim WellenTyp As String
        Dim EvalType As String
        Dim Evaluation As String
        Dim DefaultEvalType As String
        Dim ToStatistic As String
        ''' <summary>
        ''' The only field of this record not found among PM_Data's fields.
        ''' </summary>
        Dim Userattribute As String
        Dim Quality As String
    End Structure
#End Region
#End Region

#Region "MPF related"

#Region "Structures"
    ''' <summary>
    ''' Three Cartesian coordinates kept as text; converting them to Double depends on the current
    ''' culture, so "0.5" does not read as one half where the comma is the decimal separator.
    ''' </summary>
    Structure OrgKoord_DEF
        Dim x As String
        Dim y As String
        Dim Z As String
    End Structure

    ''' <summary>
    ''' Cylindrical counterpart of the record above, with radius, angle and height as text.
    ''' </summary>
    Structure ZylKoord_DEF
        Dim R As String
        Dim W As String
        Dim H As String
    End Structure

    ''' <summary>
    ''' Every field is a String, including the ones whose comments state defaults of 0, so the
    ''' default of a new instance is Nothing, not "0".
    ''' </summary>
    Structure Strat_Def

        'Startpunkt
        Dim Startpunkt As String
        'Endpunkt
        Dim Endpunkt As String

        'Schrittweite, Vorgabe=0
        Dim Schrittweite As String

        'Schrittweite, Vorgabe=0
        Dim ScanSchrittweite As String

        'Materialstaerke, Vorgabe=0
        Dim Materialstaerke As String

        Dim VorNachlauf As String        'Parameter für Vor-/Nachlauflänge muss 0 sein, wenn Invertier=1 oder Scann=1
        Dim Invertiert As String         'Invertierung bei Datum, 0=kein Invert, 1=Invert, default: 0
        ''' <summary>
        ''' From here on the flags are text too, so the record itself does not restrict what values
        ''' they hold.
        ''' </summary>
        Dim SeqmentMitDrehtischScannen As String
        Dim SeqmentAusAllenSollpunkten As String
        Dim Einzelpunkte As String
        Dim UnbekannteKontur As String
        Dim PointMaskingByTimeAktiv As String
        Dim PointMaskingByNumberAktiv As String
        Dim PointMaskingBeginning As String
        Dim PointMaskingEnding As String
        Dim PointMaskingByNumberBeginning As String
        Dim PointMaskingByNumberEnding As String
        Dim FehlendeBohrung As String
        Dim EintauchtiefeFlyscan As String
    End Structure

#Region "MPF related"
    ''' <summary>
    ''' Typ tells apart the two kinds of parameter text, so one list of these records can hold pre
    ''' and post entries together.
    ''' </summary>
    Structure PrePostParam_DEF
        Dim ID As String
        Dim Typ As String  'PRE for PreParam; POST for PostParam
        Dim ParamText As String
    End Structure
#End Region

    ''' <summary>
    ''' Three direction components and three positions as text; the numeric twin of the directions
    ''' is Vector_DEF, and moving between the two needs explicit conversion.
    ''' </summary>
    Structure StartBaseSystemData_DEF
        Dim Matrix_VX As String
        Dim Matrix_VY As String
        Dim Matrix_VZ As String
        Dim Matrix_X As String
        Dim Matrix_Y As String
        Dim Matrix_Z As String
    End Structure

    ''' <summary>
    ''' A name and value pair; nothing in the type stops two entries in a collection from having the
    ''' same Name.
    ''' </summary>
    Structure Userattribute_DEF
        Dim Name As String
        Dim Wert As String
    End Structure

    Structure TempData_DEF  'Hilfsstruktur zur ORG_Lage_Ausrichten
        ''' <summary>
        ''' Plain coordinates plus an axis name, all strings defaulting to Nothing.
        ''' </summary>
        Dim X As String
        Dim Y As String
        Dim Z As String
        Dim RaumAchse As String
    End Structure
#End Region
#Region "User defined types"
    ''' <summary>
    ''' The only all-Double record; a new instance has all nine components 0.0, so it is the zero
    ''' matrix, not the identity, until each axis vector is set.
    ''' </summary>
    Structure Vector_DEF
        Dim VX_X As Double
        Dim VX_Y As Double
        Dim VX_Z As Double
        Dim VY_X As Double
        Dim VY_Y As Double
        Dim VY_Z As Double
        Dim VZ_X As Double
        Dim VZ_Y As Double
        Dim VZ_Z As Double
    End Structure
#End Region

#Region "START INI"
#Region "Records"
    ''' <summary>
    ''' Two rotation angles, each paired with the axis it turns about, stored as text.
    ''' </summary>
    Structure WinkelAusVectoren_DEF
        Dim Drehwinkel1 As String
        Dim Drehwinkel1UmAchse As String
        Dim Drehwinkel2 As String
        Dim Drehwinkel2UmAchse As String
    End Structure

    ''' <summary>
    ''' Index is the only non-text field and defaults to 0, so unfilled entries collide on index 0
    ''' if it is used as a key.
    ''' </summary>
    Structure MeasPathData_DEF
        Dim Index As Integer
        Dim ClearanceGroup As String
        Dim ClearanceDistance As String
        Dim MoveTo As String
        Dim RetractDistance As String
        Dim StylusSystem As String
        Dim RT_Position As String
        Dim Speed As String
        Dim StepWidth As String
        Dim NumberOfPointsPerSection As String
        Dim Stylus As String
        Dim SinglePoints As String
        Dim StartAngle As String
        Dim AngleRange As String
        Dim TangentialProbing As String
        Dim StartHeight As String
        Dim TargedHeight As String
        Dim NumberOfSections As String
        Dim RotaryTable As String
        Dim SelfSentering As String
        Dim FlyScan As String
        Dim EvaluationRange As String
    End Structure
#End Region

#End Region

#Region "MPF related"
    ''' <summary>
    ''' All counters are Integers defaulting to 0; AktStep and MaxSteps are independent fields, so
    ''' any step-progress ratio has to guard against MaxSteps being 0.
    ''' </summary>
    Structure Status_DEF
        Dim MaxFeatures As Integer
        Dim MaxCharateristics As Integer
        Dim MaxElements As Integer
        Dim MaxSteps As Integer
        Dim AktStep As Integer
        Dim Task As Integer
        Dim TaskComment As String
    End Structure

#End Region

#Region "GetME..."

    ''' <summary>
    ''' Nominal point and a 3 by 3 matrix, all as text; the field names map one to one onto
    ''' Vector_DEF's nine Doubles (Vektor_Xx to VX_X and so on).
    ''' </summary>
    Structure SucheKSIstdaten_DEF
        'Aus der Strategie: Nominale/sollwerte
        Dim NominalX As String
        Dim NominalY As String
        Dim NominalZ As String

        '.. die axialen Bestandteile der Matrix
        Dim Vektor_Xx As String
        Dim Vektor_Xy As String
        Dim Vektor_Xz As String
        Dim Vektor_Yx As String
        Dim Vektor_Yy As String
        Dim Vektor_Yz As String
        Dim Vektor_Zx As String
        Dim Vektor_Zy As String
        Dim Vektor_Zz As String
    End Structure
#End Region

#Region "Einlesen Strategien bzw. Abtastung"

#Region "Public"
    ''' <summary>
    ''' A two-string key; matching on it means comparing both fields, as String equality is
    ''' case-sensitive by default.
    ''' </summary>
    Structure PMIData_FdtKind_DimensionType_Def
        Dim FdtKind As String
        Dim DimensionType As String
    End Structure

    ''' <summary>
    ''' ProjectedDirectionVector_DEF
    ''' </summary>
    ''' <remarks>
    ''' Für Teach-In High-Level measurement: ProjectedAngularity und ProjectedPerpendicularity
    ''' </remarks>
    Structure ProjectedDirectionVector_DEF
        ''' <summary>
        ''' Direction components and the reference axis are all text; lowercase z here is the same
        ''' identifier as Z for Visual Basic.
        ''' </summary>
        Dim x As String
        Dim y As String
        Dim z As String
        Dim referenceAxis As String
    End Structure

#End Region
#End Region

#Region "RPS"
#Region "Structures"
    ''' <summary>
    ''' Nominal coordinates sit beside X_, Y_ and Z_; the trailing underscore keeps them apart from
    ''' nothing else in this record, and all six are text.
    ''' </summary>
    Structure BestfitElementDefinition
        Dim BestfitElement As String
        Dim Bezug As String
        Dim SollX As String
        Dim SollY As String
        Dim SollZ As String
        Dim X_ As String
        Dim Y_ As String
        Dim Z_ As String
    End Structure

    ''' <summary>
    ''' Single-field record; it still gets its own type, so it cannot be swapped with PM_5_DEF even
    ''' though both have AuswerteArt.
    ''' </summary>
    Structure ReferencePointSetDef
        Dim AuswerteArt As String
    End Structure
#End Region
#End Region

#Region "Meas elements"

    ''' <summary>
    ''' Three text fields whose meaning the type leaves open; Wert is text, not a number.
    ''' </summary>
    Structure ME_Formula_DEF
        Dim Art As String
        Dim Text As String
        Dim Wert As String
    End Structure

#End Region

    ''' <summary>
    ''' Ten text fields held per entry of PM_Data.SpecialFunctions, so each entry carries its own
    ''' offset, rotation and translation values.
    ''' </summary>
    Structure SpecialFunctions_DEF
        Dim Offset As String
        Dim RotateByAngle As String
        Dim RotateByDistance As String
        Dim TranslationX As String
        Dim TranslationY As String
        Dim TranslationZ As String
        Dim Axis As String
        Dim Rotation As String
        Dim CoordFirst As String
        Dim CoordSecond As String
    End Structure

#End Region

#End Region

#Region "meas & prog related"
    ''' <summary>
    ''' Single-field wrapper around a type string.
    ''' </summary>
    Structure Technology_DEF
        Dim Typ As String
    End Structure
    ''' <summary>
    ''' Zone, shape and plane are text that is set and compared as given.
    ''' </summary>
    Structure ToleranceZone_DEF
        Dim Zone As String
        Dim ZoneShape As String
        Dim ZonePlane As String
        Dim Standard As String   'unitlesss for Calypso < 8.1, for higher versions Standard is stored in the ME data

    End Structure


#End Region

#Region "PM transformation related"
    ''' <summary>
    ''' Datum names and reference systems as text; embedded by value in PM_Data.PositionData.
    ''' </summary>
    Structure Position_DEF
        Dim PrimaryDatum As String
        Dim SecondaryDatum As String
        Dim TertiaryDatum As String
        Dim PrimaryDatumNominalReferenceSystem As String
        Dim PrimaryDatumReferenceSystem As String

    End Structure
#End Region

#Region "PP_Info_DEF"
    ''' <summary>
    ''' Its fields largely mirror PP_Data under partly different names (AenderungsDatum against
    ''' AenderungdDatum), so copying between them has to be written field by field.
    ''' </summary>
    Structure PP_Info_DEF 'This structure shall be filled with information from the prf, that is specified on PP level
        Dim PruefplanName As String
        Dim Software As String
        Dim SoftwareStand As String
        Dim AnlageDatum As String
        Dim AnlageName As String
        Dim AenderungsDatum As String
        Dim AenderungsName As String
        Dim AnzahlMesselemente As String
        Dim AnzahlPruefmerkmale As String
        Dim MassEinheit As String
        Dim Version As String
        Dim Protokollausgabeformat As String
        Dim Protokoll_Ruecksetzen As String
        Dim Gesamtergebnis_Einfuegen As String
        Dim ZwangseingabeStartparameter As String
    End Structure
#End Region
#Region "Meas Path data"
    ''' <summary>
    ''' Path segment record, mostly text; ActualsID and ActualsIDActive are the only non-String
    ''' fields and default to 0 and False.
    ''' </summary>
    Structure Segments_DEF
        Dim ID As String
        Dim Type As String
        Dim Speed As String
        Dim AntastStrategie As String
        Dim Schrittweite As String
        Dim ScanMode As String
        Dim PointsDefinition As String
        Dim AnzahlPunkte As String
        Dim TastsystemName As String
        Dim TasterName As String
        Dim TasterNummer As String
        Dim TasterAngleA As String
        Dim TasterAngleB As String
        Dim Strategie As String
        Dim BackAwayDistance As String
        Dim SafetyDistance As String
        Dim SafetyGroup As String
        Dim StartAngle As String 'Das kann eigentllich weg, manche Software hatte mal einen AngleDelta anstelle eines StartAngles - Anwenderdatenbank!
        Dim AngleRange As String
        Dim MeasuringHeight As String
        Dim ActualsID As Integer    ' Für Auswertzeuge: 8048 = 1.Minimum, 8049= 2. Maximum; Achtung: Bei Locations steht unterscheidung nach Punktart diese Info!
        Dim ActualsIDActive As Boolean
        ''' <summary>
        ''' Both rotation fields are text even though they describe rates, so any calculation with
        ''' them needs conversion first.
        ''' </summary>
        Dim NumberOfRotations As String ' Scangeschwindigkeit aus Segment 
        Dim HitsPerRotation As String ' Scangeschwindigkeit aus Segment 
        Dim Pitch As String 'Rollschrittweite 
        Dim DirectionOfRotation As String ' Winkelcodierte Richtung der Scanbewegung entlang des entwickelten Profils 
        Dim StartLevel As String 'Anfangshöhe (entlang der Zylinderachse)
        Dim EndLevel As String 'Endhöhe (entlang der Zylinderachse)
        ''' <summary>
        ''' Text group key, compared as an ordinary string.
        ''' </summary>
        Dim PathGroup As String
    End Structure
#End Region


#Region "meas & prog related"
    ''' <summary>
    ''' Sixteen text fields; Global is a reserved word in Visual Basic, hence Global_.
    ''' </summary>
    Structure Mapping_DEF
        Dim fdtkind As String
        Dim dimensiontype As String
        Dim probingstrategy As String
        Dim coordinatetype As String
        Dim creationmethod As String
        Dim feature As String
        Dim cstype As String
        Dim clearensgroup As String
        Dim ToleranceZone As String
        Dim ToleranceZoneShape As String
        Dim ToleranceZonePlane As String
        Dim ToleranceZoneText As String
        Dim Alignment As String        'This is the Pattern-Type, e.g. Linear, Circle, ...
        Dim Strategy As String
        Dim Standard As String
        Dim Global_ As String
    End Structure
#End Region

#Region "Teilung & Reihenfolge"
#Region "Records"

    ''' <summary>
    ''' MehrfachStrategie_def
    ''' </summary>
    Structure MehrfachStrategie_def
        ''' <summary>
        ''' Zaehler is the only Integer and defaults to 0; point ranges VonPunktNr and BisPunktNr
        ''' are text, so ordering them as strings would put "10" before "9".
        ''' </summary>
        Dim ID As String
        Dim Nr As String
        Dim Zaehler As Integer
        Dim AnzahlPunkte As String
        Dim AnzahlPunkte2 As String
        Dim AntastStrategie As String
        Dim Geschwindigkeit As String
        Dim Messhoehe As String
        Dim Strategie As String
        Dim Startwinkel As String
        Dim Schrittweite As String
        Dim TastSystemName As String
        Dim TasterName As String
        Dim TasterNummer As String
        Dim Winkelbereich As String
        Dim PointsDefinition As String
        Dim SwitchDisplayedNormVector As String
        Dim KreisringX As String
        Dim KreisringY As String
        Dim KreisringZ As String
        Dim KreisringD As String
        Dim Typ As String
        Dim VonPunktNr As String
        Dim BisPunktNr As String
        Dim AnzahlPfade As String
        Dim StartHoehe As String
        Dim ZielHoehe As String
    End Structure

    ''' <summary>
    ''' Pattern record with an origin, a direction and two distances, plus explicit position lists
    ''' for layouts that are given point by point.
    ''' </summary>
    Structure Teilung_DEF
        Dim ID As String
        Dim Name As String
        Dim Art As String
        Dim Alignment As String
        Dim A1 As String
        Dim A2 As String
        Dim Anzahl As String
        Dim Anzahl1 As String
        Dim Anzahl2 As String
        Dim Klammerart As String
        Dim rtRotate As String
        Dim Ausschluss As String
        Dim Drehwinkel As String
        Dim x As String
        Dim y As String
        Dim Z As String
        Dim VX As String
        Dim VY As String
        Dim VZ As String
        Dim Distanz1 As String
        Dim Distanz2 As String
        ''' <summary>
        ''' Three independent lists, each created separately; a copy of this record shares all three
        ''' with its source.
        ''' </summary>
        Dim Poslist_X As List(Of String)
        Dim Poslist_Y As List(Of String)
        Dim Poslist_Z As List(Of String)
        Dim SpaceAxis As String
    End Structure

    ''' <summary>
    ''' Start and Ende are Integers defaulting to 0, while RefMMNR and Type stay text.
    ''' </summary>
    Structure SatzNr_DEF
        Dim Start As Integer
        Dim Ende As Integer
        Dim RefMMNR As String
        Dim Type As String
    End Structure

    ''' <summary>
    ''' ListPos is text, so using it as a list index needs Integer conversion first.
    ''' </summary>
    Structure ZWPos_DEF
        Dim MMNR As String
        Dim ListPos As String
        Dim X As String
        Dim Y As String
        Dim Z As String

    End Structure

    ''' <summary>
    ''' Largely the same fields as Strat_Def, plus ID, curve type and annulus centre; the two are
    ''' separate types and do not convert into each other.
    ''' </summary>
    Structure StrategieDaten_DEF
        Dim ID As String
        Dim Strategie As String
        Dim KurvenTyp As String
        Dim AnzahlPunkte As String
        Dim StartPunkt As String
        Dim EndPunkt As String
        Dim KreisringCenter_X As String
        Dim KreisringCenter_Y As String
        Dim KreisringCenter_Z As String
        Dim KreisringCenter_D As String
        Dim Startwinkel As String
        Dim Winkelbereich As String
        ''' <summary>
        ''' An umlaut is allowed in a Visual Basic identifier, so this field must be spelled exactly
        ''' Materialstärke wherever it is used.
        ''' </summary>
        Dim Materialstärke As String
        Dim VorNachlauf As String        'Parameter für Vor-/Nachlauflänge muss 0 sein, wenn Invertier=1 oder Scann=1
        Dim Invertiert As String         'Invertierung bei Datum, True=Invert, False=kein Invert
        Dim SeqmentMitDrehtischScannen As String
        Dim SeqmentAusAllenSollpunkten As String
        Dim Einzelpunkte As String
        Dim UnbekannteKontur As String
        Dim PointMaskingBeginning As String
        Dim PointMaskingEnding As String
        Dim PointMaskingByNumberBeginning As String
        Dim PointMaskingByNumberEnding As String
        Dim FehlendeBohrung As String
        Dim EintauchtiefeFlyscan As String
        Dim PointMaskingByTimeAktiv As String
        Dim Typ As String
        Dim PointMaskingByNumberAktiv As String
    End Structure
#End Region
#End Region

#Region "StylusData "

    ''' <summary>
    ''' Stylus identity, position, radius and vector, all as text; Number is a String, so "2" and
    ''' "02" count as different numbers.
    ''' </summary>
    Structure StylusData_DEF
        Dim SystemName As String
        Dim Number As String
        Dim Name As String
        Dim X As String
        Dim Y As String
        Dim Z As String
        Dim R As String
        Dim VectorX As String
        Dim VectorY As String
        Dim VectorZ As String
    End Structure

#End Region
End Class
