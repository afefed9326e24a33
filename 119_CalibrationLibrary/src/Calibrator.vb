' Holds the state of a Calibrator conversion in one large partial class. The state includes
' mapping tables, element and feature dictionaries, fixed-size scratch arrays, paired
' file-stream/writer fields and encodings. Several fields are Shared, so every instance and every
' running job sees the same values. ConvertCalypsoTestplan hands the instance to a
' CalypsoTestplanJob and runs it on the thread pool. Lese_INSPSET first reads the plan name, then
' initialises the log, then loads every line of the plan folder's inspset file. Failures in the
' readers are counted in FatalErrors and logged instead of being thrown.
Imports System.IO
Imports System.Xml

Imports System.Text
Imports System.Threading

Partial Public Class Calibrator

  ''' <summary>
  ''' These Shared fields belong to the class, not to an instance. All Calibrator objects and any
  ''' concurrently running conversion jobs read and write the same segment, row and list data.
  ''' </summary>
  Public Shared CurveSeqment As CurveSeqment_DEF
  Public Shared SonderZeile As SonderZeile_DEF
  Public Shared CommentActive As Int32 = 1
  Public Shared StartSystemData As New StartBaseSystemData_DEF
  ''' <summary>
  ''' These Insp_DEF lists are created once per application domain. A new Calibrator does not reset
  ''' them, so anything left from an earlier conversion remains unless other code clears it.
  ''' </summary>
  Public Shared Insp_Start As New List(Of Insp_DEF)
  Public Shared Insp_Geometry As New List(Of Insp_DEF)
  Public Shared Insp_ControllFeatures As New List(Of Insp_DEF)
  Public Shared Insp_ConstructedGeo As New List(Of Insp_DEF)

  Public Shared Insp_Measurement As New List(Of Insp_DEF)

  Public Shared Insp_MeasElements As New List(Of Insp_DEF)
  Public Shared Insp_baseSystem As New List(Of Insp_DEF)
  Public Shared Insp_userDic As New List(Of Insp_DEF)
  Public Shared Insp_cache As New List(Of Insp_DEF)


  ''' <summary>
  ''' Instance state from here on is separate for each Calibrator. The job created in
  ''' ConvertCalypsoTestplan reaches it through its Owner reference.
  ''' </summary>
  Public Actuals_SinglePoint As New List(Of Actuals_SinglePoint_DEF)
  Public Actuals_PointSequence As Int32
  Public Aktuelles_Export_Datum As String
  Public AddME As String

  Public AuswerteDaten_ As AuswerteDaten_DEF
  Public Auswertung_Data As New List(Of Auswertung_DEF)
  Public AuswerteData As New Auswerte_DEF
  Public AktuelleRefGeo As String

  Public Blade As Blade_DEF
  Public BasisSystemName As String
  Public BorePatternFeatures As New BorePattern_DEF
  Public BaseSystemData As New StartBaseSystemData_DEF
  Public CalypsoActuals_Path As String
  Public ClearensGroups As New Dictionary(Of String, ClearenceGroup_DEF)
  Public CalibData As New Dictionary(Of String, CalibData_DEF)
  ''' <summary>
  ''' The untyped Const takes the type of its literal, so it is a Double. Its 15 digits differ from
  ''' Math.PI by a few units in the last place.
  ''' </summary>
  Public Const CPP_pi = 3.14159265358979
  Public ControlFileWrite As String = "false"
  Public Einpassung As Einpassung_DEF
  Public Einzelpunkt_X As New List(Of String)
  Public Einzelpunkt_Y As New List(Of String)
  Public Einzelpunkt_Z As New List(Of String)
  Public EinzelpunktVektor_X As New List(Of String)
  Public EinzelpunktVektor_Y As New List(Of String)
  Public EinzelpunktVektor_Z As New List(Of String)
  Public ElementVektor_X As String
  Public ElementVektor_Y As String
  Public ElementVektor_Z As String
  Public Einschraenkung As Einschraenkung_DEF
  Public EinzelP As New List(Of Einzelp_DEF)

  ''' <summary>
  ''' Each key maps to its own list of Einzelp_DEF. Keys use the default case-sensitive string
  ''' comparer, so names that differ only in case are separate entries.
  ''' </summary>
  Public EinzelP_Pattern As New Dictionary(Of String, List(Of Einzelp_DEF))
  Public EinzelPSeqment As New List(Of EinzelPSeqment_DEF)
  Public ErrorCount As Int32
  Public FileEncoding As Encoding = Encoding.GetEncoding(1252) ' Standardmäßig auf 1252 setzen, kann oder wird an der ersten Passenden Stelle später überschrieben
  ''' <summary>
  ''' These are alternatives to FileEncoding. Encoding.Default is whatever the runtime considers its
  ''' default, so it can differ between machines and runtimes.
  ''' </summary>
  Public FileEncoding_ANSI As Encoding = Encoding.GetEncoding(1252)
  Public FileEncoding_Chinese As Encoding = Encoding.GetEncoding("gb2312")
  Public FileEncoding_Korean As Encoding = Encoding.GetEncoding("euc-kr")
  Public FileEncoding_Default As Encoding = Encoding.Default
  Public Filter_gefunden As String
  Public FormelVorhanden As String
  ''' <summary>
  ''' VB array bounds are inclusive, so each of these formula arrays has 101 slots, indices 0 to
  ''' 100.
  ''' </summary>
  Public FormelTextME(100) As String
  Public FormelArtME(100) As String
  Public FormelWertME(100) As String

  Public Formel_Art As New List(Of String)
  Public Formel_Text As New List(Of String)
  Public Formel_Wert As New List(Of String)
  Public Formula_aktiv As New Formula_DEF
  Public Formula As New Formula_DEF
  Public FatalErrors As Int32
  Public GrafikElement_ As GrafikElement_DEF
  Public Gruppen_Name_ As New List(Of String)
  Public GlobalUsage As New Dictionary(Of String, String)
  Private IoIn_1 As String

  Public Inspset As New List(Of String)
  Public Inspset_SatzNr As Int32
  Public Insp_rotaryTableDefinition As New List(Of Insp_DEF)
  Public Insp_Strategies As New List(Of Insp_DEF)
  Public Inspection_FileName As String
  Public Inspection_FilePath As String
  Public Inspection_FilePathName As String
  Public ActualsPathEqualTestplanPath As String
  Public CurrentCoordinateSystem As New KS_Data
  Public CoordinateSystems As New Dictionary(Of String, KS_Data)
  Public KS_Reihenfolge As KS_Reihenfolge_DEF
  Public KoordGedreht As Int32
  ''' <summary>
  ''' Starts with a single element. Lese_INSPSET's error path reads index 118, so the array must be
  ''' resized to at least 119 entries before that path can log without failing itself.
  ''' </summary>
  Public LangString(0) As String
  ''' <summary>
  ''' Declared without As, so all three are Object fields. They are late-bound when Option Strict is
  ''' off.
  ''' </summary>
  Public LocationX, LocationY, LocationZ
  Public LogCounter As Int32 = 0
  Public Loop_ As Loop_DEF
  Public LastUsedStylusSystem As String
  Public Mapping As New Mapping_DEF
  ''' <summary>
  ''' All Map_ dictionaries use ordinal, case-sensitive keys. A lookup with a differently cased key
  ''' misses and does not match.
  ''' </summary>
  Public Map_cstype As New Dictionary(Of String, String)
  Public Map_Feature As New Dictionary(Of String, String)
  Public Map_CreationMethod As New Dictionary(Of String, String)
  Public Map_CoordinateType As New Dictionary(Of String, String)
  Public Map_ProbingStrategy As New Dictionary(Of String, String)
  Public Map_ClearensGroup As New Dictionary(Of String, String)
  Public Map_Alignment As New Dictionary(Of String, String)
  Public Map_Strategy As New Dictionary(Of String, String)
  Public Map_Global As New Dictionary(Of String, String)
  Public Map_FdtKind_DimensionType As New Dictionary(Of String, PMIData_FdtKind_DimensionType_Def)
  Public MeasureElements As New Dictionary(Of String, ME_Data)
  Public Geometry As New ME_Data
  Public MeCounter As Int32
  Public ME_Reihenfolge As New List(Of ME_Reihenfolge_DEF)
  Public ME_ReihenfolgeDict As New Dictionary(Of String, String)
  ''' <summary>
  ''' This fixed array holds 201 elements, indices 0 to 200. MultiStrategy is a growable list of the
  ''' same type beside it.
  ''' </summary>
  Public MehrfachStrategie(200) As MehrfachStrategie_def
  Public MultiStrategy As New List(Of MehrfachStrategie_def)
  Public MehrfachStrategie_AntastTyp As String
  Public ME_KommentarVorhanden As String
  Public ME_Link As New List(Of String)
  Public ME_Link2 As New Dictionary(Of String, String)
  Public MerkmalVorhanden As New Dictionary(Of String, String)
  Public OrgKoord As OrgKoord_DEF
  Public ProgramDataPath As String
  Public PatternFeatureNames As New List(Of String)
  Public ParameterTyp As String
  Public MeasurementPlan As New PP_Data
  Public PmInfo As New PM_Data
  Public CheckFeatures As New Dictionary(Of String, PM_Data)
  Public PmCounter As Int32
  Public PM_Reihenfolge As New List(Of PM_Reihenfolge_DEF)
  Public PM_5 As PM_5_DEF
  Public PM_6 As PM_5_DEF
  Public PM_Gruppen As New List(Of PM_Gruppen_DEF)
  Public Probe_gefunden As String
  Public ProbeName_gefunden As String
  Public PolyLinePunktZaehler As Int32
  Public PRN_ As New ME_Data
  Public PM_Link As New List(Of String)
  Public PP_Info As PP_Info_DEF
  Public PrePostParam As New List(Of PrePostParam_DEF)

  Public ReferencePoints As New List(Of BestfitElementDefinition)
  Public ReferencePointSet As New ReferencePointSetDef
  ''' <summary>
  ''' Holds 501 slots, indices 0 to 500, next to the growable Rückruf_Data, RueckRuf_Art and
  ''' RueckRuf_Adresse lists.
  ''' </summary>
  Public RueckRufAdresse(500) As String
  Public Rückruf_Data As New List(Of Rückruf_DEF)
  Public RueckRuf_Art As New List(Of String)
  Public RueckRuf_Adresse As New List(Of String)
  ''' <summary>
  ''' Const members are implicitly Shared. This one is a single non-printing character, U+0014,
  ''' fixed at compile time.
  ''' </summary>
  Public Const sep As String = ChrW(&H14)
  Public SinglePointBasis As String
  Public Starteinstellung As Int32
  Public SatzNr_ME As New Dictionary(Of String, SatzNr_DEF)
  Public SatzNr_ME_Geometry As New Dictionary(Of String, SatzNr_DEF)
  Public SatzNr_PM As New Dictionary(Of String, SatzNr_DEF)
  Public SatzNr_KS As New Dictionary(Of String, SatzNr_DEF)
  Public SkinElementName As String
  Public StartSystemAktiv As Boolean

  Public SicherheitsGruppen_ As New List(Of String)
  ''' <summary>
  ''' The point arrays have 2001 slots each, indices 0 to 2000. The Strategie_XK, YK and ZK arrays
  ''' below have 501 each.
  ''' </summary>
  Public Strategie_Einzelpunkte_Nr(2000) As String
  Public Strategie_Einzelpunkte_X(2000) As String
  Public Strategie_Einzelpunkte_Y(2000) As String
  Public Strategie_Einzelpunkte_Z(2000) As String
  Public Strategie_XK(500) As String
  Public Strategie_YK(500) As String
  Public Strategie_ZK(500) As String
  Public Strat As Strat_Def
  Public StrategieDaten_Data As New List(Of StrategieDaten_DEF)
  Public Schleife As Schleife_DEF
  Public SucheKSIstdaten_ As SucheKSIstdaten_DEF
  Public StylusData As New Dictionary(Of String, StylusData_DEF)
  Public SuchText As String = ""
  Public SuchAktion As String = ""
  Public SelectedText As String = ""
  Public SaveXMLFiletoTestplanDirectory As String
  Public Status As Status_DEF
  Public ExportStatus As Status_DEF
  Public Teilung As Teilung_DEF
  Public TeilungsDaten As New List(Of Teilung_DEF)
  Public Teilung_Data As Teilung_DEF
  Public Teilung_Name As String

  Public Map_ToleranceZone As New Dictionary(Of String, ToleranceZone_DEF)

  Public Userattribute As New List(Of Userattribute_DEF)
  Public UserDataPath As String = "C:\Users\Public\Documents\Garrolor\PC-DMIS\ConvertZCal"
  Public ProgName As String = "ConvertZCal"
  Public VERS_NR As String = "1.22.15.25"
  Public VERS_DATUM As String = "15.12.2022"
  Public VERSI As String = VERS_NR + " / " + VERS_DATUM
  Private WertRet, WertID As Object
  Private WertLen As Int32
  Public Warnings As Int32
  ''' <summary>
  ''' 200 is only the starting capacity of the StringBuilder. It grows on append, so longer XML text
  ''' is not cut off.
  ''' </summary>
  Public XML_String As New StringBuilder(200)
  Public XML_Doc As New XmlDocument
  Public ZeilenZähler As Int32 = 0
  Public ZylKoord As ZylKoord_DEF
  Public ZWPos As New List(Of ZWPos_DEF)

  ''' <summary>
  ''' Each FileStream starts as Nothing and is paired with a StreamWriter, a line string and an
  ''' IoOut_ array. The array's declared bound gives one more slot than its number, for example
  ''' IoOut_50_(8) has nine.
  ''' </summary>
  Private EinzelpStream As System.IO.FileStream = Nothing
  Private EinzelpWriter As System.IO.StreamWriter

  Private _ioOutputLine As String
  Private IoOut_50_(8) As String
  Private FormulaStream As System.IO.FileStream = Nothing
  Private FormulaWriter As System.IO.StreamWriter

  Private _outputLine51 As String
  Private IoOut_51_(4) As String
  Private PostPreStream As System.IO.FileStream = Nothing
  Private PostPreWriter As System.IO.StreamWriter

  Private _outputLine52 As String
  Private IoOut_52_(3) As String
  Private LoopStream As System.IO.FileStream = Nothing
  Private LoopWriter As System.IO.StreamWriter

  Private _outputLine53 As String
  Private IoOut_53_(7) As String
  Private DivisionStream As System.IO.FileStream = Nothing
  Private DivisionWriter As System.IO.StreamWriter

  Private _outputLine55 As String
  Private IoOut_55_(20) As String
  Private RecallStream As System.IO.FileStream = Nothing
  Private ExportWriter As System.IO.StreamWriter

  Private ExportLine As String
  Private IoOut_56_(3) As String
  Private MultiStrategyStream As System.IO.FileStream = Nothing
  Private MultiStrategyWriter As System.IO.StreamWriter

  Private _outputLine57 As String
  Private IoOut_57_(23) As String
  Private MeanValueStream As System.IO.FileStream = Nothing
  Private MeanValueWriter As System.IO.StreamWriter

  Private _outputLine58 As String
  Private IoOut_58_(3) As String
  Private CommentStream As System.IO.FileStream = Nothing
  Private CommentWriter As System.IO.StreamWriter

  Private _outputLine59 As String
  Private IoOut_59_(2) As String
  Private MatrixPointsStream As System.IO.FileStream = Nothing
  Private MatrixPointsWriter As System.IO.StreamWriter

  Private _outputLine60 As String
  Private IoOut_60_(4) As String
  Private StrategyStream As System.IO.FileStream = Nothing
  Private BladeWriter As System.IO.StreamWriter

  Private BladeLine As String
  Private IoOut_63_(23) As String
  Private _outputStream64 As System.IO.FileStream = Nothing
  Private OutputFile As System.IO.StreamWriter

  Private OutputLine As String
  Private IoOut_64_(9) As String
  Private FilterStream As System.IO.FileStream = Nothing
  Private FilterWriter As System.IO.StreamWriter

  Private _outputLine65 As String
  Private IoOut_65_(3) As String
  Private OutlierStream As System.IO.FileStream = Nothing
  Private OutlierWriter As System.IO.StreamWriter

  Private _outputLine66 As String
  Private IoOut_66_(3) As String
  Private UserAttributeStream As System.IO.FileStream = Nothing
  Private UserAttributeWriter As System.IO.StreamWriter

  Private _outputLine67 As String
  Private IoOut_67_(3) As String
  Private ElementVectorStream As System.IO.FileStream = Nothing
  Private ElementVectorWriter As System.IO.StreamWriter

  Private _outputLine68 As String
  Private IoOut_68_(5) As String
  Private _outputStream69 As System.IO.FileStream = Nothing
  Private ReserveWriterB As System.IO.StreamWriter

  Private _outputLine69 As String
  Private IoOut_69_(11) As String
  Private EvaluationStream As System.IO.FileStream = Nothing
  Private EvaluationWriter As System.IO.StreamWriter

  Private OutputLine2 As String
  Private IoOut_71_(3) As String
  Private ZwPosStream As System.IO.FileStream = Nothing
  Private ZwPosWriter As System.IO.StreamWriter

  Private _outputLine72 As String
  Private IoOut_72_(8) As String
  Private FoundBasissystem As Boolean = False
  ''' <summary>
  ''' ChrW(&amp;H22) is the double-quote character. Keeping it in a field avoids doubled quotes
  ''' inside string literals.
  ''' </summary>
  Private _quoteMark As String = ChrW(&H22)


  Private Recall_Names As New List(Of String)

  ''' <summary>
  ''' Starts the conversion asynchronously and returns at once. The job gets this instance as Owner
  ''' and the token so it can stop early. Task.Run(Of Boolean) produces a Task(Of Boolean) that is
  ''' returned typed as Task, so callers must cast it to read Run's Boolean result. Shared fields
  ''' are common to all jobs, so two conversions running at the same time work on the same shared
  ''' lists.
  ''' </summary>
  Public Function ConvertCalypsoTestplan(ct As CancellationToken) As Task

    Dim job As New CalypsoTestplanJob
    job.Owner = Me
    job.CancelToken = ct
    Return Task.Run(Of Boolean)(AddressOf job.Run)

  End Function

  ''' <summary>
  ''' Sets MeasurementPlan.PPName from the first line of the username file in the plan folder. If
  ''' the file is absent, PPName keeps its previous value. If the file is empty, ReadLine returns
  ''' Nothing and PPName becomes Nothing.
  ''' </summary>
  Private Sub LesePPNameAusUsername()
    Try

      If My.Computer.FileSystem.FileExists(Inspection_FilePath + "\username") Then
        ' Reads with the current FileEncoding, 1252 unless changed earlier. Bytes outside that
        ' code page decode to different characters than intended.
        Using Sr As New System.IO.StreamReader(Inspection_FilePath + "\username", FileEncoding)
        MeasurementPlan.PPName = Sr.ReadLine
        End Using

      End If

    Catch ex As Exception
      ' The error is counted and logged but not rethrown. The caller goes on, and PPName stays as
      ' it was before the failure.
      FatalErrors += 1
      Call Logfile("", ChrW(13) + ChrW(10) + "LesePPNameAusUsername:" + ChrW(13) + ChrW(10) + ex.Message + ChrW(13) + ChrW(10) + ex.StackTrace + ChrW(13) + ChrW(10))
    End Try

  End Sub

  ''' <summary>
  ''' Rebuilds Inspset from the inspset file, one list entry per line, in file order. The plan name
  ''' is read and the log initialised first, so both are done before any inspset line is loaded.
  ''' </summary>
  Private Sub Lese_INSPSET(ct As CancellationToken)
    Try

      ' LesePPNameAusUsername catches its own exceptions, so a bad username file does not stop
      ' inspset loading.
      Call LesePPNameAusUsername()
      Call Logfile("init", "")
      ' A fresh list replaces the old one, so lines from an earlier call never mix with the new
      ' ones. If the file is missing, Inspset ends up empty.
      Inspset = New List(Of String)

      If My.Computer.FileSystem.FileExists(Inspection_FilePath + "\inspset") Then
        Using Sr As New System.IO.StreamReader(Inspection_FilePath + "\inspset", FileEncoding)
        Do While Sr.EndOfStream = False
          ' Cancellation is checked before each line. A cancelled read leaves a partial list with
          ' no error and no FatalErrors increment. For example, cancelling after three lines
          ' leaves three entries.
          If ct.IsCancellationRequested Then
            Exit Do
          End If
          Inspset.Add(Sr.ReadLine)
        Loop
        End Using

      End If

    Catch ex As Exception
      ' I/O and decoding failures are counted and logged with a message from LangString(118).
      ' Inspset keeps whatever lines were read before the failure.
      FatalErrors += 1
      Call Logfile("", LangString(118) + ChrW(13) + ChrW(10) + ex.Message + ChrW(13) + ChrW(10) + ex.StackTrace)
      Exit Sub
    End Try

  End Sub


End Class
