' Builds the UI string table for German or English by fixed index, runs the whole test-plan
' conversion for a Calibrator owner, and declares the value structures that hold alignment,
' feature, loop, evaluation and export data. SetLanguageString fills the shared LangString array
' so that one index means the same text in either language. CalypsoTestplanJob.Run drives its
' Owner through a fixed chain of reading steps, skipping each one once its cancellation token
' fires, and ends with Data_Export called with "XML_KOMPAKT". It leaves the outcome in
' Owner.Status, judged from the Warnings and FatalErrors counters. The structures carry no
' behaviour: most fields are text, and their List and Dictionary fields stay Nothing until some
' code allocates them.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Xml
Partial Public Class Calibrator

	''' <summary>
	''' Rebuilds LangString for the language code given, and the match is case-insensitive through
	''' LCase, so "ENG" and "Eng" both pick the English table. Any other code, for example "fra",
	''' leaves every slot Nothing. Slots 29 to 41 stay Nothing in both tables, so callers reading
	''' those indices must handle Nothing.
	''' </summary>
	Public Sub SetLanguageString(ByVal Language As String)
		Try
			LangString = Nothing
			' ReDim without Preserve allocates a fresh array of 132 slots (indices 0 to 131), so
			' every text from an earlier call is reset to Nothing before the branch fills it.
			' Adding a text at index 132 needs this bound raised first, or the assignment throws
			' and lands in the Catch.
			ReDim LangString(131)
			' Both branches write the same indices with the same meaning, so a caller picks text
			' by number only. For example, LangString(10) is the file-open error message in German
			' and in English alike.
			Select Case LCase(Language)
				Case "deu"
					' Index 0 names the active language itself in each table.
					LangString(0) = "Sprache = deutsch"
					LangString(1) = "Datei"
					LangString(2) = "öffnen"
					LangString(3) = "beenden"
					LangString(4) = "Ja"
					LangString(5) = "Nein"
					LangString(6) = "abbrechen"
					LangString(7) = "schliessen"
					LangString(8) = "speichern"
					LangString(9) = "übernehmen"
					LangString(10) = "Fehler beim Öffnen der Datei"
					LangString(11) = "weiter"
					LangString(12) = "nicht vorhanden"
					LangString(13) = "ungültige Lizenz"
					LangString(14) = "Lizenzdongle nicht gefunden"
					LangString(15) = "offene Lizenz"
					LangString(16) = "Dongle Lizenz"
					LangString(17) = "Hardware Lizenz"
					LangString(18) = "Demo Lizenz"
					LangString(19) = "wirklich löschen"
					LangString(20) = "löschen"
					LangString(21) = "anwenden"
					LangString(22) = "ausschneiden"
					LangString(23) = "einfügen"
					LangString(24) = "speichern unter"
					LangString(25) = "Seitenansicht"
					LangString(26) = "Version"
					LangString(27) = "geänderte Daten speichern ?"
					LangString(28) = "Fehler beim Lesen der Sprachdatei"
					LangString(42) = "Startsystem"
					LangString(43) = "Basissystem"
					LangString(44) = "Koordinatensystem"
					LangString(45) = "innerhalb Werkstück"
					LangString(46) = "ausserhalb Werkstück"
					LangString(47) = "Kreisabschnitt"
					LangString(48) = "Raster"
					LangString(49) = "Polyline"
					LangString(50) = "Kreisringfläche"
					LangString(51) = "Helix"
					LangString(52) = "Gerade"
					LangString(53) = "Einzelpunkte"
					LangString(54) = "Punkt"
					LangString(55) = "Gauss"
					LangString(56) = "Betrags-Element"
					LangString(57) = "Minimum-Element"
					LangString(58) = "inneres Tangential-Element"
					LangString(59) = "äußeres Tangential-Element"
					LangString(60) = "Hüllelement"
					LangString(61) = "Pferchelement"
					LangString(62) = "Formel"
					LangString(63) = "Schrittweite"
					LangString(64) = "Gruppe"
					LangString(65) = "Mittelelement"
					LangString(66) = "Kommentare"
					LangString(67) = "Mehrfach-Strategie"
					LangString(68) = "Eingangs-Parameter"
					LangString(69) = "Ausgangs-Parameter"
					LangString(70) = "Rückrufe"
					LangString(71) = "Strategie.Daten"
					LangString(72) = "Teilung"
					LangString(73) = "Auswerte-Daten"
					LangString(74) = "bis"
					LangString(75) = "Tiefpass"
					LangString(76) = "Bandpass"
					LangString(77) = "Hochpass"
					LangString(78) = "Ausreißer"
					LangString(79) = "nur Ausreißer"
					LangString(80) = "Wellenlänge LC"
					LangString(81) = "Typ"
					LangString(82) = "Wellen am Umfang mit"
					LangString(83) = "Segmente verbunden"
					LangString(84) = "von"
					LangString(85) = "Wellentyp"
					LangString(86) = "Nachbarn"
					LangString(87) = "Bereich"
					LangString(88) = "Filtertyp"
					LangString(89) = "Filterart"
					LangString(90) = "SE"
					LangString(91) = "SG"
					LangString(92) = "J"
					LangString(93) = "**Vorschlag"
					LangString(94) = "Anzahl Iteration"
					LangString(95) = "Minimumelement"
					LangString(96) = "Maximumelement"
					LangString(97) = "Kreisbahn"
					LangString(98) = "Mantellinie"
					LangString(99) = "Punkt"
					LangString(100) = "Kreisringfläche"
					LangString(101) = "Anzahl"
					LangString(102) = "gefundene Satznummern"
					LangString(103) = "kopieren"
					LangString(104) = "alle knoten schliessen"
					LangString(105) = "alle Knoten öffnen"
					LangString(106) = "Block-ID"
					LangString(107) = "weitere Daten"
					LangString(108) = "Istwertpfad = Prüfplanpfad"
					LangString(109) = "aktualisieren"
					LangString(110) = "keine Antastpunkte gefunden !"
					LangString(111) = "es sind Fehler aufgetreten !"
					LangString(112) = "gefundene Fehler"
					LangString(113) = "ist bereits vorhanden"
					LangString(114) = "Fehler beim Lesen der Datei inspection"
					LangString(115) = "ohne Verwendung !"
					LangString(116) = "Konvertierung abgebrochen !"
					LangString(117) = "Fehler beim Lesen der Tasterdaten !"
					LangString(118) = "Fehler beim Lesen der Datei inspset !"
					LangString(119) = "Messelement"
					LangString(120) = "Fehler beim Schreiben der Mehrfach-Strategie !"
					LangString(121) = "Fehler beim Erstellen der XML-Daten (Export_Data_Kompakt_XML) !"
					LangString(122) = "Fehler beim Lesen der Inspset-Parameter !"
					LangString(123) = "Fehler beim Lesen der Antastpunkte (GeoActuals) !"
					LangString(124) = "Fehler beim Lesen der Koordinatensysteme !"
					LangString(125) = "Fehler beim Lesen der Startsystem-Daten !"
					LangString(126) = "Fehler beim Lesen der Sicherheits-Ebenen !"
					LangString(127) = "Fehler beim Lesen der Features !"
					LangString(128) = "Fehler beim Lesen der Charateristics !"
					LangString(129) = "Fehler beim Lesen der Reihenfolge !"
					LangString(130) = "Fehler beim Lesen der Einzelpunkte aus GeoActuals !"
					LangString(131) = "Fehler beim Lesen der Einzelpunkte aus GeoActuals mit Teilung !"
				' English table: it keeps index-for-index parity with the German table above,
				' because callers use a single set of indices for both.
				Case "eng"
					LangString(0) = "Language = englisch"
					LangString(1) = "file"
					LangString(2) = "to open"
					LangString(3) = "break up"
					LangString(4) = "yes"
					LangString(5) = "no"
					LangString(6) = "abort"
					LangString(7) = "conclude"
					LangString(8) = "to save"
					LangString(9) = "take over"
					LangString(10) = "Error when opening the file"
					LangString(11) = "Further"
					LangString(12) = "unavailable"
					LangString(13) = "invalid license"
					LangString(14) = "License dongle Not found"
					LangString(15) = "open license"
					LangString(16) = "Dongle license"
					LangString(17) = "Hardware license"
					LangString(18) = "Demo license"
					LangString(19) = "really delete"
					LangString(20) = "Clear"
					LangString(21) = "use"
					LangString(22) = "cut out"
					LangString(23) = "insert"
					LangString(24) = "Save as"
					LangString(25) = "Side view"
					LangString(26) = "version"
					LangString(27) = "save changed data?"
					LangString(28) = "Error reading the language file"
					LangString(42) = "Starting system"
					LangString(43) = "Basic system"
					LangString(44) = "Coordinate system"
					LangString(45) = "inside workpiece"
					LangString(46) = "outside workpiece"
					LangString(47) = "Kreisabschnitt"
					LangString(48) = "Grid"
					LangString(49) = "Polyline"
					LangString(50) = "Annulus area"
					LangString(51) = "Helix"
					LangString(52) = "Just"
					LangString(53) = "Single points"
					LangString(54) = "Point"
					LangString(55) = "Gauss"
					LangString(56) = "Amount element"
					LangString(57) = "Minimum element"
					LangString(58) = "inner tangential element"
					LangString(59) = "outer tangential element"
					LangString(60) = "Hüllelement"
					LangString(61) = "Pferchelement"
					LangString(62) = "formula"
					LangString(63) = "Increment"
					LangString(64) = "group"
					LangString(65) = "Middle element"
					LangString(66) = "Comments"
					LangString(67) = "Multiple strategy"
					LangString(68) = "Input parameters"
					LangString(69) = "Output parameters"
					LangString(70) = "Callbacks"
					LangString(71) = "Strategy.Data"
					LangString(72) = "division"
					LangString(73) = "Evaluation data"
					LangString(74) = "until"
					LangString(75) = "Low pass"
					LangString(76) = "Bandpass"
					LangString(77) = "Hochpass"
					LangString(78) = "Runaway"
					LangString(79) = "only outliers"
					LangString(80) = "Wavelength LC"
					LangString(81) = "Type"
					LangString(82) = "Waves on the circumference with"
					LangString(83) = "Segments connected"
					LangString(84) = "from"
					LangString(85) = "Wave type"
					LangString(86) = "neighbors"
					LangString(87) = "area"
					LangString(88) = "Filter type"
					LangString(89) = "Filter type"
					LangString(90) = "SP"
					LangString(91) = "SG"
					LangString(92) = "J"
					LangString(93) = "**Proposal"
					LangString(94) = "Number of iterations"
					LangString(95) = "Minimumelement"
					LangString(96) = "Maximumelement"
					LangString(97) = "Circular path"
					LangString(98) = "Surface line"
					LangString(99) = "Point"
					LangString(100) = "Annulus area"
					LangString(101) = "Number"
					LangString(102) = "Recordnumbers found"
					LangString(103) = "copy"
					LangString(104) = "close all nodes"
					LangString(105) = "open all nodes"
					LangString(106) = "Block-ID"
					LangString(107) = "further Data"
					LangString(108) = "Actualvalue-Path = Testplan-Path"
					LangString(109) = "update"
					LangString(110) = "no touch points found !"
					LangString(111) = "errors have occurred !"
					LangString(112) = "Error found"
					LangString(113) = "already exists"
					LangString(114) = "Error reading file inspection"
					LangString(115) = "without use !"
					LangString(116) = "Conversion aborted !"
					LangString(117) = "Error reading Stylus-Data!"
					LangString(118) = "Error reading file inspset !"
					LangString(119) = "Feature"
					LangString(120) = "Error writing Multible-Strategy !"
					LangString(121) = "Error creating XML data (Export_Data_Kompakt_XML) !"
					LangString(122) = "Error reading inspset parameters !"
					LangString(123) = "Error reading the touch points (GeoActuals) !"
					LangString(124) = "Error reading the Alignments !"
					LangString(125) = "Error reading Starting-System data !"
					LangString(126) = "Error reading security levels !"
					LangString(127) = "Error reading the Features !"
					LangString(128) = "Error reading the Charateristics !"
					LangString(129) = "Error reading sequence !"
					LangString(130) = "Error reading single points from GeoActuals !"
					LangString(131) = "Error reading single points from GeoActuals with Pattern !"
			End Select
		Catch ex As Exception
			' Failures are counted in FatalErrors rather than rethrown, and that is the counter
			' CalypsoTestplanJob.Run reads for its final status. The caller continues with
			' whatever LangString held when the exception occurred.
			FatalErrors += 1
			Logfile("", vbCrLf & "SetLanguageString:" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace & vbCrLf)
		End Try
	End Sub

	''' <summary>
	''' Holds the inputs of one conversion run. Owner must be set before Run is called, because Run
	''' dereferences it on its first line. CancelToken may stay at its default value, which never
	''' reports cancellation, and the job then runs every step.
	''' </summary>
	Friend NotInheritable Class CalypsoTestplanJob
		''' <summary>
		''' Checked before each step in Run and also passed into most of the steps.
		''' </summary>
		Public CancelToken As System.Threading.CancellationToken
		''' <summary>
		''' The Calibrator whose state every step reads and writes; Run keeps no state of its own
		''' besides this field and CancelToken.
		''' </summary>
		Public Owner As Calibrator

		''' <summary>
		''' Returns False only when the licence cutoff has passed. A cancelled run and a finished
		''' run both return True, so callers must read Owner.Status.Task to tell them apart: 0
		''' expired, 2 cancelled, 3 success, 4 warnings only, 5 fatal errors.
		''' </summary>
		Friend Function Run() As Boolean
			' A new Status_DEF replaces any status left from an earlier run, so fields not set
			' below keep that type's defaults.
			Owner.Status = New Status_DEF()
			Dim result As Boolean
			' Day and month are padded to two digits so the joined text is eight digits in year,
			' month, day order. A month of 3 becomes 03; without the padding, a short month or day
			' would shift the digits and break the numeric comparison below.
			Dim dayText As String = Format(Now.Day, "00")
			Dim monthText As String = Format(Now.Month, "00")
			' Val turns the year-month-day text into a number, so a single numeric comparison
			' against the fixed cutoff orders dates correctly. Any day after the cutoff takes the
			' expired branch, and no reading step runs.
			If Val(Format(Now.Year, "0000") & monthText & dayText) > 20230115 Then
				' Task 0 marks the expired case. OutputFiles is told to close before the MsgBox,
				' and because MsgBox is modal, Run does not return until the user dismisses it.
				Owner.Status.Task = 0
				Owner.Status.TaskComment = "license expired"
				Owner.Status.MaxSteps = 1
				Owner.Status.AktStep = 0
				Owner.OutputFiles("close")
				MsgBox("license expired", MsgBoxStyle.OkOnly)
				result = False
			Else
				' The user data folder and its Control, Temp and MappingData subfolders are
				' created only when absent, so repeated runs reuse the existing folders and their
				' contents. CreateDirectory also creates missing parent folders, so a deep
				' UserDataPath works as well.
				If Not My.Computer.FileSystem.DirectoryExists(Owner.UserDataPath) Then
					My.Computer.FileSystem.CreateDirectory(Owner.UserDataPath)
				End If
				If Not My.Computer.FileSystem.DirectoryExists(Owner.UserDataPath & "\Control") Then
					My.Computer.FileSystem.CreateDirectory(Owner.UserDataPath & "\Control")
				End If
				If Not My.Computer.FileSystem.DirectoryExists(Owner.UserDataPath & "\Temp") Then
					My.Computer.FileSystem.CreateDirectory(Owner.UserDataPath & "\Temp")
				End If
				If Not My.Computer.FileSystem.DirectoryExists(Owner.UserDataPath & "\MappingData") Then
					My.Computer.FileSystem.CreateDirectory(Owner.UserDataPath & "\MappingData")
				End If
				' Task 1 with "Start" is set before the first step runs.
				Owner.Status.Task = 1
				Owner.Status.TaskComment = "Start"
				' Each step has its own guard, so once cancellation is requested every later step
				' is skipped, while a step already running learns of it only through the token it
				' receives. All steps run in this fixed order on the same Owner, so any state one
				' step leaves there is visible to the steps after it.
				If Not CancelToken.IsCancellationRequested Then
					Owner.Lese_INSPSET(CancelToken)
				End If
				If Not CancelToken.IsCancellationRequested Then
					Owner.Lese_INSPSET_Parameter(CancelToken)
				End If
				If Not CancelToken.IsCancellationRequested Then
					Owner.Lese_INSPECTION(CancelToken)
				End If
				If Not CancelToken.IsCancellationRequested Then
					' KopiereGeoActuals is called without the token, so it cannot see a
					' cancellation through this token while it runs; the next guard still catches
					' it afterwards.
					Owner.KopiereGeoActuals()
				End If
				If Not CancelToken.IsCancellationRequested Then
					Owner.Suche_KS(CancelToken)
				End If
				If Not CancelToken.IsCancellationRequested Then
					Owner.LeseStartSystemData(CancelToken)
				End If
				If Not CancelToken.IsCancellationRequested Then
					Owner.SucheAlleSicherheitsEbenen(CancelToken)
				End If
				If Not CancelToken.IsCancellationRequested Then
					Owner.LeseMEs(CancelToken)
				End If
				If Not CancelToken.IsCancellationRequested Then
					Owner.LesePMs(CancelToken)
				End If
				If Not CancelToken.IsCancellationRequested Then
					' The export is the last step, so it runs only when no cancellation was seen
					' before it.
					Owner.Data_Export("XML_KOMPAKT", CancelToken)
				End If
				' The token is checked once more here, so a cancellation requested during the
				' export still gives Task 2 and closes the output files, even though every step
				' ran.
				If CancelToken.IsCancellationRequested Then
					Owner.Status.Task = 2
					Owner.Status.TaskComment = "cancelled"
					Owner.OutputFiles("close")
				Else
					' The three checks below are separate Ifs, but for non-negative counters their
					' conditions do not overlap, so exactly one applies. For example, Warnings 2
					' and FatalErrors 0 give Task 4 with "finished with 2 Warnings". FatalErrors 1
					' and Warnings 3 give Task 5, because fatal errors take precedence over
					' warnings.
					If Owner.Warnings = 0 And Owner.FatalErrors = 0 Then
						Owner.Status.Task = 3
						Owner.Status.TaskComment = "successfully finished"
					End If
					If Owner.Warnings > 0 And Owner.FatalErrors = 0 Then
						Owner.Status.Task = 4
						Owner.Status.TaskComment = "finished with " & Owner.Warnings.ToString().Trim() & " Warnings"
					End If
					If Owner.FatalErrors > 0 Then
						Owner.Status.Task = 5
						Owner.Status.TaskComment = "finished with " & Owner.FatalErrors.ToString().Trim() & " fatal Errors"
					End If
				End If
				' Reached on both the cancelled and the finished paths, so True does not by itself
				' mean success.
				result = True
			End If
			Return result
		End Function
	End Class
	
	''' <summary>
	''' Per-alignment record held mostly as text. As a structure it is copied on assignment, but its
	''' List fields are references, so a copy shares the same lists with the original. Every List
	''' field starts as Nothing and must be created before Add.
	''' </summary>
	Public Structure KS_Data
		Dim MMNR As String 'Merkmalsnummer
		Dim Merkmal As String 'Name
		Dim Achse1 As String 'Achse1 des Hüllkreises / Rechtecks
		Dim Achse2 As String 'Achse2 des Hüllkreises / Rechtecks
		
		''' <summary>
		''' The five OMDefPCSRotationWithCoord lists are independent lists, so code reading them by
		''' a shared index must check each Count. Their suffixes RotAxis, RotAngle, Coord1 and
		''' Coord2 match single-value fields in KS_Special_DEF, which has no Index counterpart.
		''' </summary>
		Dim OMDefPCSRotationWithCoord_Index_List As List(Of String) ' Liste enthält den Index
		Dim OMDefPCSRotationWithCoord_RotAxis_List As List(Of String) ' Liste enthält die Drehachse der Zusatzrotation in Opt. Meth.
		Dim OMDefPCSRotationWithCoord_Coord1_List As List(Of String) ' Liste enthält die Koordinate1
		Dim OMDefPCSRotationWithCoord_Coord2_List As List(Of String) ' Liste enthält die Koordinate2
		Dim OMDefPCSRotationWithCoord_RotAngle_List As List(Of String) ' Liste enthält den Drehwinkel der Zusatzrotation in Opt. Meth.
		Dim Prim As String 'Primäre Achse
		Dim Prim_Evaluation As String
		Dim Sek As String 'Sekundäre Achse
		Dim Sek_Evaluation As String
		Dim Terz_X As String 'Vektorkoord. der tertiären Achse
		Dim Terz_Y As String 'Vektorkoord. der tertiären Achse
		Dim Terz_Z As String 'Vektorkoord. der tertiären Achse
		Dim Rot_um_X As String 'Rotation um X
		Dim Rot_um_X_Formula As String
		Dim Rot_um_Y As String 'Rotation um Y
		Dim Rot_um_Y_Formula As String
		Dim Rot_um_Z As String 'Rotation um Z
		Dim Rot_um_Z_Formula As String
		Dim RunModeMAN As String 'Anzahl Wiederholungen der Antast-Strategie im Manual-Modus
		Dim RunModeCNC As String 'Anzahl Wiederholungen der Antast-Strategie im CNC-Modus
		Dim Versatz_X As String
		Dim Versatz_Y As String
		Dim Versatz_Z As String
		''' <summary>
		''' List forms sitting beside the single Versatz strings above; they are separate fields, so
		''' filling one does not update the other.
		''' </summary>
		Dim Versatz_X_List As List(Of String)
		Dim Versatz_Y_List As List(Of String)
		Dim Versatz_Z_List As List(Of String)
		''' <summary>
		''' Text here, while KS_Reihenfolge_DEF.Max is an Integer. Under Option Strict Off, moving a
		''' value between them converts implicitly, and non-numeric text throws
		''' InvalidCastException.
		''' </summary>
		Dim Reihenfolge_max As String
		Dim Rot_WithCoord As String 'Zusatzrotation 
		Dim Rot_WithCoord_um_X As String
		Dim Rot_WithCoord_um_Y As String
		Dim Rot_WithCoord_um_Z As String
		Dim Bezug As String 'Bezug für Featureresult
		Dim Schleife As String
		Dim SchleifenAbbruchBedingung As String
		Dim Schleife_Start As String
		Dim Schleife_End As String
		Dim Schleife_Step As String
		Dim Typ As String
		''' <summary>
		''' Nothing until allocated, like the other List fields of this structure.
		''' </summary>
		Dim Comment As List(Of String) 'Textvariable für Kommentare zwischen 2 MEs
		Dim Trans_X As String 'Transformation nach KS in X
		Dim Trans_Y As String 'Transformation nach KS in Y
		Dim Trans_Z As String 'Transformation nach KS in Z
		Dim Rot_X As String 'Rotation
		Dim Rot_Y As String 'Rotation
		Dim Rot_Z As String 'Rotation
		Dim SearchDistanceForFit As String
		Dim NoOfPointsForFit As String
		''' <summary>
		''' Nested structure, so it is copied together with KS_Data on every assignment; changing a
		''' field through a copy leaves the original unchanged.
		''' </summary>
		Dim Special As KS_Special_DEF
	End Structure
	
	''' <summary>
	''' All fields are strings, so an unset field is Nothing rather than empty text.
	''' </summary>
	Public Structure KS_Special_DEF
		Dim Offset_X As String
		Dim Offset_Y As String
		Dim Offset_Z As String
		Dim Rot_um_X As String 'Rotation um X
		Dim Rot_um_Y As String 'Rotation um Y
		Dim Rot_um_Z As String 'Rotation um Z
		Dim PlanarFunction As String 'Ebenheitsfunktion
		Dim PlanarFunction_RotDistance As String 'Ebenheitsfunktion Rotdistanc
		Dim PlanarFunction_RotOriginLinePoint1 As String 'Ebenheitsfunktion Punkt1
		Dim PlanarFunction_RotOriginLinePoint2 As String 'Ebenheitsfunktion Punkt2
		Dim PlanarFunction_RotIdenticalDevPoint1 As String 'Ebenheitsfunktion rotIdenticalDevPoint1 und rotIdenticalDevPoint2 
		Dim PlanarFunction_RotIdenticalDevPoint2 As String 'Ebenheitsfunktion rotIdenticalDevPoint1 und rotIdenticalDevPoint2 
		Dim OMDefPCSRotationWithCoord_RotAxis As String 'Dreachse der Zusatzrotation bei Opt. Meth.
		Dim OMDefPCSRotationWithCoord_RotAngle As String 'Drehwinkel der Zusatzrotation bei Opt. Meth.
		Dim OMDefPCSRotationWithCoord_Coord1 As String 'Koordinate1 
		Dim OMDefPCSRotationWithCoord_Coord2 As String 'Koordinate2
		Dim AcceptLocalAlignmentFromCAD As String
		Dim KeepOriginalAlignmentFromCAD As String
	End Structure
	
	''' <summary>
	''' Unlike in KS_Data, these fields are Integers and start at 0, so a stored zero cannot be told
	''' apart from an unset field. The names follow the Versatz and Rot_um fields of KS_Data. Under
	''' Option Strict Off, assigning text such as "3" converts implicitly, while non-numeric text
	''' throws InvalidCastException.
	''' </summary>
	Public Structure KS_Reihenfolge_DEF
		Dim Versatz_X As Integer
		Dim Versatz_Y As Integer
		Dim Versatz_Z As Integer
		Dim Rot_um_X As Integer
		Dim Rot_um_Y As Integer
		Dim Rot_um_Z As Integer
		Dim Rot_with_Coord As Integer
		Dim Max As Integer
	End Structure
	
	''' <summary>
	''' End_ and Step_ carry a trailing underscore because End and Step are reserved words in Visual
	''' Basic. Start, End_ and Step_ are text, while Anzahl is an Integer that starts at 0.
	''' </summary>
	Public Structure Loop_DEF
		Dim MMNR As String
		Dim ID As String
		Dim Start As String
		Dim End_ As String
		Dim Step_ As String
		Dim Bracket As String
		Dim BreakCondition As String
		Dim Anzahl As Integer
	End Structure
	
	''' <summary>
	''' Per-feature record. Nearly all values are text, the Boolean flags at the end start as False,
	''' and every List field is Nothing until allocated, so readers must check for Nothing before
	''' iterating. A copy shares its List contents with the original but not its string fields or
	''' ConeAddition.
	''' </summary>
	Public Structure ME_Data
		Dim AchsEndenBeiDinPos As String
		Dim AenderungdDatum As String
		Dim AntastStrategie As String
		Dim AntastKraft As String 'für Roboteranwendung
		Dim AntastVerhaltenPasTast As String 'für Roboteranwendung
		Dim AntastDynamik As String 'für Roboteranwendung
		Dim AnzahlPunkte As String
		Dim AnzahlPunkte2 As String
		Dim AnzahlWellen As String
		Dim AnzahlWellenBis As String
		Dim AngleOfRotation As String
		Dim AssociationKeys As List(Of String)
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
		Dim AuswerteArt As String
		Dim ApexAngle As String
		Dim BezugsSystem As String
		Dim BezugsSystem3 As String 'Bezugssystem eines DEF_Points anhand Obermerkmalere
		Dim BackawayDistance As String 'Retourweg
		Dim ConnectSegments As String
		Dim ClearenceGroup As String
		'V1.0-051
		Dim CornerClearance_A1 As String
		Dim CornerClearance_A2 As String
		Dim CornerClearance_B1 As String
		Dim CornerClearance_B2 As String
		Dim CornerClearance_C1 As String
		Dim CornerClearance_C2 As String
		Dim CornerClearance_D1 As String
		Dim CornerClearance_D2 As String
		''' <summary>
		''' The element type is CurveSegments_DEF, declared below; CurveSeqment_DEF is a separate
		''' structure with different fields.
		''' </summary>
		Dim CurveSegments As List(Of CurveSegments_DEF)
		Dim ConeAddition As ConeAddition_DEF
		Dim DirectionVector_X As String
		Dim DirectionVector_Y As String
		Dim DirectionVector_Z As String
		Dim MeasureL1 As String
		Dim MeasureL2 As String
		Dim MeasureB1 As String
		Dim MeasureB2 As String
		Dim Diameter2 As String 'Durchmesser oder Schrittabstand
		Dim Diameter22 As String 'Durchmesser der Ring-Antastung, wenn kleiner -> Positionierung -- Für die richtige Anzahl von Einzelpunkte/messung
		Dim D3 As String 'Durchmesser der Ring-Antastung, nur für Auswertung relevant
		Dim Delta As String
		Dim Distance As String
		Dim DefaultEvalType As String
		Dim Drehrichtung As String
		Dim Evaluation As String
		Dim EvalType As String
		Dim ErweitertePositionsAusgabe As String
		Dim ErweiterteTailungsAusgabe As String
		Dim ErweiterteLinienFlaechenAusgabe As String
		Dim Endwinkel As String
		Dim EintauchtiefeFlyscan As String 'unramp Depth in Flyscan
		Dim ElementVektor_X As String
		Dim ElementVektor_Y As String
		Dim ElementVektor_Z As String
		Dim ExpansionA As String
		Dim ExpansionB As String
		Dim Filter As String
		Dim FilterTyp As String
		Dim FilterArt As String
		Dim FehlendeBohrung As String 'Boolean
		Dim Geschwindigkeit As String
		Dim Iteration As String
		Dim IoSign As String
		Dim KoordinatenamenErwPosAusgabe As String
		Dim KreisringDurchmesser As String
		Dim KreisringCenter_X As String
		Dim KreisringCenter_Y As String
		Dim KreisringCenter_Z As String
		Dim KurvenTyp As String
		Dim LEN As String
		Dim LEN1 As String
		Dim LEN2 As String
		Dim LinkElements As List(Of String)
		Dim ME_FormulaList As List(Of ME_Formula_DEF)
		Dim MeasuringLevels As String
		Dim MassEinheit As String
		Dim Messhoehe As String
		Dim Messhoehe1 As String
		Dim Messhoehe2 As String
		Dim Messhoehe3 As String
		Dim Messhoehe4 As String
		Dim MesshoeheMax As String
		Dim ME_Ausdehnungskoeffizient As String
		Dim MMID As String
		''' <summary>
		''' The Integer counters beside MittelwertElemente and MittelelementElemente are separate
		''' fields, so a counter does not follow its list's Count on its own.
		''' </summary>
		Dim MittelwertElementZaehler As Integer
		Dim MittelwertElemente As List(Of String) 'V2.0-003
		Dim MittelelementElementZaehler As Integer
		Dim MittelelementElemente As List(Of String) 'V2.0-003
		Dim NumberOfPaths As String
		Dim OmGeo_ As String
		Dim plcnLine As String
		Dim PunktModus As String
		Dim PointsDefinition As String
		Dim Punktmaskierung As String
		Dim PunktmaskierungMode As String
		Dim PointMaskStart As String
		Dim PointMaskEnd As String
		Dim PointSet As List(Of PointSet_DEF)
		Dim ProjectedDirectionVector As ProjectedDirectionVector_DEF
		Dim Radius2 As String
		Dim Radius22 As String
		Dim R3 As String
		Dim Ref As String
		Dim RaumAchse As String
		Dim RefAchse As String
		Dim RefA As String
		Dim RefB As String
		Dim RefC As String
		Dim RefD As String
		Dim RefE As String
		Dim RefF As String
		Dim RefGeo As String
		Dim ResultKey As String
		Dim SafetyDistance As String 'Sicherheitsabstand
		Dim SafetyGroup As String 'Sicherheits-Gruppe
		Dim Segments As List(Of Segments_DEF)
		Dim ScanMode As String
		Dim Schrittweite As String
		Dim SchleifenName As String
		Dim SelbstZentrierung As String
		Dim sameAlignmentLikeResult As String
		Dim Skin As String
		Dim SollWert As String 'Sollwert
		Dim Strategie As String 'Antast-Strategie
		Dim Strategie_2 As String 'Antast-Strategie optional
		Dim Strategie_3 As String 'Antast-Strategie optional
		Dim Startwinkel As String
		Dim SpeedInRenvatec As String 'für Roboteranwendung
		Dim SpeicherVersion As String
		Dim StandardGeschw As String 'Boolean
		Dim SuchWegVor As String
		Dim SuchWegNach As String
		Dim SwitchDisplayedNormVector As String
		Dim TasterName As String 'Stylusname, Antast-Sondendefinition
		Dim TasterNummer As String
		Dim TasterName2 As String 'Stylusname, Antast-Sondendefinition
		Dim TasterNummer2 As String
		Dim TasterAngleA As String
		Dim TasterAngleB As String
		Dim TastSystemName As String 'V1.0-048
		Dim Technology As String
		Dim TechnologyData As Technology_DEF
		Dim DruckTastername As List(Of String) 'Wird in der DRUCKEN bei ConeAddition verwendet
		Dim DruckTastSystemName As List(Of String) 'Wird in der DRUCKEN bei ConeAddition verwendet
		Dim Typ As String 'Kennung
		Dim TolArt As String
		Dim TolO As String 'Toleranz oben
		Dim TolU As String 'Toleranz unten
		Dim Tolpm As String 'Toleranz Plus/Minus
		Dim TolModus As String 'O, U, pm
		Dim Wellenlaenge As String
		Dim WellenlaengeBis As String
		Dim WellenTyp As String
		Dim Winkelbereich As String
		Dim Version As String
		Dim WarnGrenzeME As String
		Dim X As String
		Dim Y As String
		Dim Z As String
		Dim OrgKoord_X As String
		Dim OrgKoord_Y As String
		Dim OrgKoord_Z As String
		Dim X_gedreht As String
		Dim Y_gedreht As String
		Dim Z_gedreht As String
		''' <summary>
		''' One of the few numeric fields here, so it starts at 0 rather than Nothing.
		''' </summary>
		Dim ZWPOS As Integer
		Dim X3 As String
		Dim Y3 As String
		Dim Z3 As String
		Dim VectorX2 As String
		Dim VectorY2 As String
		Dim VectorZ2 As String
		Dim ZwangseingabeStartparameter As String
		Dim MEPostPara As List(Of String)
		Dim MEPrePara As List(Of String)
		Dim PostPara As List(Of String) 'Parameter nach dem Startwinkel
		Dim PrePara As List(Of String)
		Dim ME_Kommentar As List(Of String)
		Dim RtTyp As String
		Dim RtWinkel As String
		Dim Koordinatenart As String ' V2.2-001
		''' <summary>
		''' These Boolean flags start as False, so a new ME_Data has none of them set.
		''' </summary>
		Dim RadiusPos As Boolean
		Dim AnglePos As Boolean
		Dim Form As Boolean
		Dim Max As Boolean
		Dim Min As Boolean
		Dim StandDev As Boolean
		Dim Angle1A As Boolean
		Dim Angle2A As Boolean
		Dim RotAngle As Boolean
		Dim IncAngle As Boolean
		Dim Height As Boolean
		Dim Diameter As Boolean
		Dim Radius As Boolean
	End Structure
	
	Public Structure CalibData_DEF
		Dim StylusSys As String
		Dim Type As String
		Dim RotationHead As String
		Dim CAA As String
	End Structure
	
	Public Structure ClearenceGroup_DEF 'Sicherheitszone
		Dim ID As String
		Dim X As String
		Dim Y As String
		Dim Z As String
		Dim DirectionVector_X As String
		Dim DirectionVector_Y As String
		Dim DirectionVector_Z As String
	End Structure

	''' <summary>
	''' Embedded by value in ME_Data, so its text fields are copied with each ME_Data assignment.
	''' </summary>
	Public Structure ConeAddition_DEF
		Dim Alignment As String
		Dim RefFeature As String
		Dim Type As String
		Dim DiameterDefinition As String
		Dim DiameterAtElement As String
		Dim DiameterAt_L_ReferenzedTo_ConeOrigin As String
		Dim DiameterAt_L_ReferenzedTo_PartAlignment As String
		Dim PositionDefinition As String
		Dim Diameter As String
		Dim Length As String
		Dim ConeAxis As String
		Dim pcsSytem As String
	End Structure
	
	Public Structure GrafikElement_DEF
		Dim MMNR__ As String
		Dim Vorlage_Key As String
		Dim Vorlage_Value As String
		Dim GrafikVordruck_Key As String
		Dim GrafikVordruck_Value As String
		Dim PaperOrinentation As String
		Dim PlotViewAktiv As String
		Dim PlotPrintAktiv As String
	End Structure

	''' <summary>
	''' Ebene and KommentarAktiv are Integers starting at 0; Text is Nothing until set.
	''' </summary>
	Public Structure Insp_DEF
		Dim Ebene As Integer
		Dim Text As String
		Dim KommentarAktiv As Integer
	End Structure
	
	Public Structure Auswertung_DEF
		Dim MMID As String
		Dim Text As String
		Dim Wert As String
	End Structure

	''' <summary>
	''' Repeats, under the same names, the evaluation, filter and outlier fields of ME_Data, so
	''' values can be copied field by field. It adds AnzahlNachbarn beside AusreisserAnzahlNachbarn,
	''' while ME_Data has only the latter.
	''' </summary>
	Public Structure AuswerteDaten_DEF
		Dim EvalType As String
		Dim Evaluation As String
		Dim DefaultEvalType As String
		Dim AuswerteArt As String
		Dim Filter As String
		Dim FilterArt As String
		Dim FilterTyp As String
		Dim Wellenlaenge As String
		Dim WellenlaengeBis As String
		Dim WellenTyp As String
		Dim AnzahlWellen As String
		Dim AnzahlWellenBis As String
		Dim AusreisserFaktorInnerhalb As String
		Dim AusreisserFaktorAusserhalb As String
		Dim AusreisserTyp As String
		Dim Ausreisser As String
		Dim AnzahlNachbarn As String
		Dim AusreisserBereich As String
		Dim AusreisserWellenlaenge As String
		Dim AusreisserWellenlaengeBis As String
		Dim AusreisserAnzahlWellen As String
		Dim AusreisserAnzahlWellenBis As String
		Dim AusreisserAnzahlNachbarn As String
		Dim ConnectSegments As String
		Dim Iteration As String
	End Structure
	
	''' <summary>
	''' Distinct from CurveSegments_DEF, which is the element type of ME_Data.CurveSegments.
	''' </summary>
	Public Structure CurveSeqment_DEF
		Dim AlleSollpunkte As String
		Dim StartEndPunktVertauscht As String
		Dim Startpunkt As String
		Dim Endpunkt As String
		Dim Materialstaerke As String
		Dim VorNachlauf As String
		Dim ScanningEinzelpunkte As String
		Dim AnzahlPunkte As String
		Dim Schritabstand As String
		Dim Modus As String
		Dim UnbekannteKontur As String
	End Structure
	
	Public Structure DrehWinkelAusVectoren_DEF
		Dim Drehwinkel As String
		Dim DrehwinkelUmAchse As String
	End Structure

	''' <summary>
	''' Has the same four fields as Actuals_SinglePoint_DEF plus Type. The point numbers are text,
	''' while Sequence is an Integer that starts at 0.
	''' </summary>
	Public Structure EinzelPSeqment_DEF
		Dim StartNumber As String
		Dim EndNumber As String
		Dim PointCount As String
		Dim Sequence As Integer
		Dim Type As String
	End Structure

	''' <summary>
	''' Same layout as EinzelPSeqment_DEF without Type, so converting between them means copying
	''' four fields.
	''' </summary>
	Public Structure Actuals_SinglePoint_DEF
		Dim StartNumber As String
		Dim EndNumber As String
		Dim PointCount As String
		Dim Sequence As Integer
	End Structure
	
	Public Structure GDT_Zone_DEF
		Dim PartialLimit1 As String
		Dim PartialLimit2 As String
		Dim Overlapping As String
		Dim EvaluationType As String
		Dim TypeOfOutput As String
		Dim criticalAngle As String
		Dim criticalRadius As String
	End Structure
	
	Public Structure Angularity_DEF
		Dim NominalAngle As String '1, Auswahlfeld Winkel-Optionen
		Dim Ref_Length As String '1, Auswahlfeld Bezugselement länge
		Dim MMCType As String '1, Auswahlfeld Bedingung
		Dim ControlFeature As String '1, Auswahlfeld < ReferenzierteinschränkungAuswahlfeld >
	End Structure
	
	Public Structure FeatureElement_DEF
		Dim Name As String
		Dim Evaluation As String
		Dim MMCType As String
		Dim MMC_ControlFeature As String
		Dim ReferenceSystem As String
		Dim NominalReferenceSystem As String
		Dim ProjectedToleranceLength1 As String
	End Structure

	Public Structure Formula_DEF
		Dim x As Boolean 'Antastpunkt an 0 legen
		Dim y As Boolean
		Dim z As Boolean
		Dim d As Boolean
		Dim XCoord As String
		Dim YCoord As String
		Dim ZCoord As String
		Dim Diameter As String
		Dim A1 As String
		Dim A2 As String
		Dim Nominal As String
		Dim UpperTol As String
		Dim LowerTol As String
		Dim Len1 As String
		Dim Len2 As String
		Dim Actual As String
		Dim SpaceAxis As String
		Dim ActualX As String
		Dim ActualY As String
		Dim ActualZ As String
		Dim ActualA1 As String
		Dim ActualA2 As String
	End Structure

	Public Structure Einschraenkung_DEF
		Dim Sollvektorrichtung As String
		Dim Sollvektorrichtung_IDs As String
		Dim Ist_Soll As String
		Dim IstSol_nomStart As String
		Dim IstSol_nomEnde As String
		Dim IstSol_actStart As String
		Dim IstSol_actEnde As String
	End Structure

	Public Structure CurveSegments_DEF 'list of curvesegments
		Dim ID As String
		Dim Type As String
		Dim Speed As String
		Dim AntastStrategie As String
		Dim Schrittweite As String
		Dim ScanMode As String
		Dim PointsDefinition As String
		Dim AnzahlPunkte As String
		Dim TasterName As String 'Stylusname, Antast-Sondendefinition
		Dim TasterNummer As String
		Dim TasterAngleA As String
		Dim TasterAngleB As String
		Dim Strategie As String
		Dim StartPoint As String
		Dim EndPoint As String
	End Structure

	''' <summary>
	''' Its two List fields are Nothing until allocated, and copying the structure shares them with
	''' the original.
	''' </summary>
	Public Structure BorePattern_DEF 'ExchangeBorePattern
		Dim Name As String 'Name Merkmal
		Dim BestFitTranslation1 As String
		Dim BestFitTranslation2 As String
		Dim BestFitMaxTranslation As String
		Dim BestFitMaxTranslationValue1 As String
		Dim BestFitMaxTranslationValue2 As String
		Dim BestFitRotation As String
		Dim BestFitMaxRotation As String
		Dim BestFitMaxRotationValue As String
		Dim EvalType As String 'In what direction should the pattern be toleranced: "free" -> use default plane; "tol" -> use defined tolerance
		Dim ToleranceZone As String
		Dim FeatureElements As List(Of FeatureElement_DEF) ' V0.002
		Dim ProjectedTolerance As List(Of ProjectedTolerance_DEF) ' V0.002
	End Structure

	''' <summary>
	''' RefElement starts as Nothing and must be created first. Dictionary.Add with a key already
	''' present throws ArgumentException, while assignment through the indexer replaces the value.
	''' </summary>
	Public Structure Auswerte_DEF
		Dim RefElement As Dictionary(Of String, String)
	End Structure

	''' <summary>
	''' BezugZaehler is an Integer kept apart from the Bezugselement list, so it does not track the
	''' list's Count by itself; the remaining fields are text.
	''' </summary>
	Public Structure Blade_DEF
		'V2.0-004
		Dim BezugZaehler As Integer
		Dim Bezugselement As List(Of String) 'V2.0-004
		' aus Record-Section
		Dim Blisk As String 'V2.0-005
		Dim Excel1 As String 'V2.0-013
		Dim Excel2 As String 'V2.0-013
		Dim HTML As String 'V2.0-018
		Dim DRUCKEN As String 'V2.4-000
		Dim QsStat As String 'V2.0-098
		Dim ResultAscii As String
		Dim SpecFilename As String
		Dim XML As String
		Dim KindOfPoints As String 'V2.3-007
		Dim NurGemesseneExportieren As String 'V2.2x-015
	End Structure

	Public Structure Einzelp_DEF
		' für die Schuhauswertung
		Dim Nr As String
		''' <summary>
		''' Coordinates, vector components and TRadius are all stored as text, so arithmetic needs a
		''' conversion first.
		''' </summary>
		Dim x As String
		Dim y As String
		Dim Z As String
		Dim VX As String
		Dim VY As String
		Dim VZ As String
		Dim TRadius As String
	End Structure

	''' <summary>
	''' Elemente and Evaluation are separate lists, and ElementZaehler is kept apart from both, so
	''' any count relation among them holds only if the code filling them keeps it.
	''' </summary>
	Public Structure Einpassung_DEF
		Dim ElementZaehler As Integer  'wieviele elemente gehören zur Einpassung
		Dim Elemente As List(Of String)
		Dim Evaluation As List(Of String)
		Dim Einpassmethode As String
		Dim Rotation As String
		Dim Translation As String
		Dim TranslationX As String
		Dim TranslationY As String
	End Structure

End Class
