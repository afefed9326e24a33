Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Excel = Microsoft.Office.Interop.Excel
Partial Friend Class ProgressForm
	Inherits System.Windows.Forms.Form

	'Dichiarazioni di variabili


	'Puntatori di cella utilizzati nelle routine di scrittura su Excel

	'''<summary>
	''' Scrive le informazioni relative al nome e data della CMM (Part Program), nel foglio excel selezionato in base alle opzioni impostate.
	'''</summary>
	'''<param name="DmisPart">Riferimento al Part Program (CMM).</param>
	'''<returns>Valore Boolean.</returns>
	Function WriteExcelInitialHeader(ByRef DmisPart As PCDLRN.PartProgram) As Boolean
		' Each enabled item writes a bold label and its value on HeaderRow, then moves HeaderRow
		' down one row. Skipped items leave no gap.
		If bPartProgName Then 'Caso in cui l'utente ha richiesto di esportare il nome della CMM (Part Program)
			'Scrittura Nome Programma Misura Dmis
			ExcelSheet.Cells(HeaderRow, HeaderCol) = MyLoadResString(111) & ":"
			ExcelSheet.Cells(HeaderRow, HeaderCol).Font.Bold = True
			If bShortName Then 'Caso in cui l'utente ha richiesto di esportare solo il nome della CMM, senza estensione o data o ora
				ExcelSheet.Cells(HeaderRow, HeaderCol + 1) = PartProgName
				MessagesList.Items.Add(MyLoadResString(111) & ":" & PartProgName) 'Nome del Programma Misura Dmis
			Else 'Caso in cui l'utente ha richiesto di esportare l'intero nome della CMM, estensione e data e ora
				ExcelSheet.Cells(HeaderRow, HeaderCol + 1) = FullPartProgName
				MessagesList.Items.Add(MyLoadResString(111) & ":" & FullPartProgName) ' Nome esteso (compreso estensione e data-ora) del Programma Misura Dmis
			End If
			' Selecting the last item keeps the newest message in view.
			MessagesList.SelectedIndex = MessagesList.Items.Count - 1
			HeaderRow = HeaderRow + 1
		End If
		If bPartName Then 'Caso in cui l'utente ha richiesto di esportare il PartName della CMM (Part Program), se fornito nel PPU
			'Scrittura Nome del Part della misurazione
			ExcelSheet.Cells(HeaderRow, HeaderCol) = MyLoadResString(114) & ":"
			ExcelSheet.Cells(HeaderRow, HeaderCol).Font.Bold = True
			ExcelSheet.Cells(HeaderRow, HeaderCol + 1) = DmisPart.PartName
			MessagesList.Items.Add(MyLoadResString(114) & ":" & DmisPart.PartName) 'Nome della Parte misurata
			MessagesList.SelectedIndex = MessagesList.Items.Count - 1
			HeaderRow = HeaderRow + 1
		End If
		If bRevisionNumber Then 'Caso in cui l'utente ha richiesto di esportare il RevisionNumber della CMM (Part Program), se fornito nel PPU
			'Scrittura Numero di Revisione della misurazione
			ExcelSheet.Cells(HeaderRow, HeaderCol) = MyLoadResString(115) & ":"
			ExcelSheet.Cells(HeaderRow, HeaderCol).Font.Bold = True
			ExcelSheet.Cells(HeaderRow, HeaderCol + 1) = DmisPart.RevisionNumber
			MessagesList.Items.Add(MyLoadResString(115) & ":" & DmisPart.RevisionNumber) 'Revisione della Parte misurata
			MessagesList.SelectedIndex = MessagesList.Items.Count - 1
			HeaderRow = HeaderRow + 1
		End If
		If bSerialNumber Then 'Caso in cui l'utente ha richiesto di esportare il SerialNumber della CMM (Part Program), se fornito nel PPU
			'Scrittura Numero Seriale della misurazione
			ExcelSheet.Cells(HeaderRow, HeaderCol) = MyLoadResString(116) & ":"
			ExcelSheet.Cells(HeaderRow, HeaderCol).Font.Bold = True
			ExcelSheet.Cells(HeaderRow, HeaderCol + 1) = DmisPart.SerialNumber
			MessagesList.Items.Add(MyLoadResString(116) & ":" & DmisPart.SerialNumber) 'Numero seriale della Parte misurata
			MessagesList.SelectedIndex = MessagesList.Items.Count - 1
			HeaderRow = HeaderRow + 1
		End If
		If bStatisticCount Then 'Caso in cui l'utente ha richiesto di esportare le Statistiche della CMM (Part Program), se fornito nel PPU
			'Scrittura Campioni/punti  della misurazione
			ExcelSheet.Cells(HeaderRow, HeaderCol) = MyLoadResString(117) & ":"
			ExcelSheet.Cells(HeaderRow, HeaderCol).Font.Bold = True
			ExcelSheet.Cells(HeaderRow, HeaderCol + 1) = DmisPart.StatsCount
			' Str puts a leading space before non-negative counts.
			MessagesList.Items.Add(MyLoadResString(117) & ":" & Str(DmisPart.StatsCount)) 'Campioni/punti della Parte misurata (Legge solo il primo)
			MessagesList.SelectedIndex = MessagesList.Items.Count - 1
			HeaderRow = HeaderRow + 1
		End If
		' Date and time take two rows but produce a single message, which shows DateTime rather
		' than the curDate and curTime values written to the sheet.
		If bDateTime Then 'Caso in cui l'utente ha richiesto di esportare la Data e Ora della CMM (Part Program), se fornito nel PPU
			ExcelSheet.Cells(HeaderRow, HeaderCol) = MyLoadResString(214) & ":" 'Caso in cui l'utente ha richiesto di esportare la Data Corrente della Macchina
			ExcelSheet.Cells(HeaderRow, HeaderCol).Font.Bold = True
			ExcelSheet.Cells(HeaderRow, HeaderCol + 1) = curDate
			HeaderRow = HeaderRow + 1
			ExcelSheet.Cells(HeaderRow, HeaderCol) = MyLoadResString(215) & ":" 'Caso in cui l'utente ha richiesto di esportare la Ora Corrente della Macchina
			ExcelSheet.Cells(HeaderRow, HeaderCol).Font.Bold = True
			ExcelSheet.Cells(HeaderRow, HeaderCol + 1) = curTime
			HeaderRow = HeaderRow + 1
			MessagesList.Items.Add(MyLoadResString(118) & ":" & DateTime) 'Data e Ora creazione Programma Misura Dmis
			MessagesList.SelectedIndex = MessagesList.Items.Count - 1
		End If
	End Function

	'''<summary>
	''' Funzione che scrive in Excel nella maniera appropriata i valori relativi al comando di Tolleranza "TP_DimensionalTolerance"
	'''<para>Valore booleano. False se qualcosa non andato a buon successo.</para>
	'''</summary>
	'''<param name="DmisCmd">Riferimento al comando di Tolleranza da scrivere.</param>
	'''<returns>Valore booleano. Vero se tolleranza scritta in Excel con successo.</returns>
	Function WriteExcelDimension(ByRef DmisCmd As PCDLRN.Command, Optional ByRef Inst As Object = 0) As Boolean
		Dim CurrHeaderID As String

		' These locals shadow the form's HeaderCol and HeaderRow, so the mode numbers chosen here
		' never move the worksheet header pointers used by WriteExcelInitialHeader.
		Dim HeaderCol, HeaderRow As Short

		Dim TP_ModifierL, TP_ModifierR As Short

		' Inst 0 gives no suffix. Inst 3 gives "[3]" after the command ID.
		If Inst = 0 Then
			CurrHeaderID = ""
		Else
			CurrHeaderID = "[" & VB6.Format(Inst, "###0") & "]"
		End If

		TP_ModifierL = 0
		TP_ModifierR = 0
		HeaderCol = -1
		HeaderRow = 0
		Select Case DmisCmd.Type
			Case PCDLRN.OBTYPE.FEATURE_CONTROL_FRAME 'Tolleranze poste a sinistra
				' The third argument is True when field labels are off or PCD labels are chosen.
				WriteFCF(True, DmisCmd, (Not bFieldsLabel) Or FieldsLabelMode = 0, Inst)
				Return True
			Case PCDLRN.OBTYPE.ASME_TOLERANCE_COMMAND, PCDLRN.OBTYPE.ISO_TOLERANCE_COMMAND
				CurrID = "" 'L'insieme delle tolleranze FCF non ha intestazioni. Forzo l'Assegnazione campi Fields Labels in WriteToleranceHeader
				CurrDescription = "" 'L'insieme delle tolleranze FCF non ha intestazioni. Forzo l'assegnazione delle descrizioni CampiTolleranza in WriteToleranceHeader
				WriteTolerance(True, DmisCmd, (Not bFieldsLabel) Or FieldsLabelMode = 0, Inst)
				Return True
			Case PCDLRN.OBTYPE.DIMENSION_TRUE_START_POSITION 'Coordinate del centro teorico (simbolo o elemento)
				HeaderCol = 2
				HeaderRow = 2
			Case PCDLRN.OBTYPE.READ_TEMPERATURE, PCDLRN.OBTYPE.DIMENSION_START_LOCATION, PCDLRN.OBTYPE.DIMENSION_FLATNESS_LOCATION, PCDLRN.OBTYPE.DIMENSION_ROUNDNESS_LOCATION, PCDLRN.OBTYPE.DIMENSION_STRAIGHTNESS_LOCATION, PCDLRN.OBTYPE.DIMENSION_STRAIGHTNESS, PCDLRN.OBTYPE.DIMENSION_ROUNDNESS, PCDLRN.OBTYPE.DIMENSION_FLATNESS, PCDLRN.OBTYPE.DIMENSION_PROFILE, PCDLRN.OBTYPE.DIMENSION_3D_DISTANCE, PCDLRN.OBTYPE.DIMENSION_2D_DISTANCE, PCDLRN.OBTYPE.DIMENSION_3D_ANGLE, PCDLRN.OBTYPE.DIMENSION_2D_ANGLE, PCDLRN.OBTYPE.DIMENSION_RUNOUT, PCDLRN.OBTYPE.DIMENSION_CONCENTRICITY, PCDLRN.OBTYPE.DIMENSION_ANGULARITY, PCDLRN.OBTYPE.DIMENSION_KEYIN, PCDLRN.OBTYPE.DIMENSION_COAXIALITY, PCDLRN.OBTYPE.DIMENSION_SYMMETRY, PCDLRN.OBTYPE.DIMENSION_CYLINDRICITY, PCDLRN.OBTYPE.DIMENSION_CIRCULAR_RUNOUT, PCDLRN.OBTYPE.DIMENSION_PROFILE_LINE
				HeaderCol = 0
				HeaderRow = 0
			Case PCDLRN.OBTYPE.DIMENSION_PERPENDICULARITY, PCDLRN.OBTYPE.DIMENSION_PARALLELISM 'Tolleranze posti a destra (Attualmente gestite con codice test a parte)
				' A toggle value of 1 or 3 on either the left or the right modifier selects mode
				' 1. Any other pair selects mode 0.
				TP_ModifierL = DmisCmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.TP_MODIFIER, 1)
				TP_ModifierR = DmisCmd.GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.TP_MODIFIER, 2)
				If TP_ModifierL = 1 Or TP_ModifierL = 3 Or TP_ModifierR = 1 Or TP_ModifierR = 3 Then
					HeaderCol = 1
					HeaderRow = 1
				Else
					HeaderCol = 0
					HeaderRow = 0
				End If
			' Closing commands of a pair return False, with nothing written to the sheet or added
			' to the list.
			Case PCDLRN.OBTYPE.END_READ_TEMPERATURE, PCDLRN.OBTYPE.DIMENSION_END_LOCATION, PCDLRN.OBTYPE.DIMENSION_TRUE_END_POSITION
				Exit Function
			' Unrecognised types keep HeaderCol -1. No header is written and the message is
			' indented, but values are still written.
			Case Else
				HeaderCol = -1
				HeaderRow = 0
		End Select

		If HeaderCol <> -1 Then
			MessagesList.Items.Add(CStr(DmisCmd.ID) & CurrHeaderID & " " & DmisCmd.TypeDescription)
			MessagesList.SelectedIndex = MessagesList.Items.Count - 1

			If bAllFieldsLabel Then
				If bIgnoreFCFs Then
					HeaderCol = 2
					HeaderRow = 2
				Else
					If DmisCmd.Type = PCDLRN.OBTYPE.ASME_TOLERANCE_COMMAND Or DmisCmd.Type = PCDLRN.OBTYPE.ISO_TOLERANCE_COMMAND Then Return True
					HeaderCol = 12
					HeaderRow = 12

				End If
			End If

			WriteExcelDimensionHeader(DmisCmd, False, HeaderCol, Inst)
		Else
			MessagesList.Items.Add("       " & DmisCmd.TypeDescription)
			MessagesList.SelectedIndex = MessagesList.Items.Count - 1
		End If

		If bAllFieldsLabel Or FieldsLabelMode = 0 Then
			If bIgnoreFCFs Then
				HeaderCol = 2
				HeaderRow = 2

			Else
				HeaderCol = 12
				HeaderRow = 12

			End If
		End If

		' Every branch sets HeaderCol and HeaderRow to the same value. The header call takes
		' HeaderCol and this call takes HeaderRow.
		WriteExcelDimensionValues(DmisCmd, (Not bFieldsLabel) Or FieldsLabelMode = 0, HeaderRow)
		Return True
	End Function

	'''<summary>
	''' Funzione che scrive in Excel nella maniera appropriata le intestazioni relative al comando di Tolleranza.
	'''<para>
	'''La fine eventuale del Foglio Dati è compito della routine WriteExcelFooter.
	'''</para>
	'''</summary>
	'''<param name="DmisCmd">Riferimento a riferimento al comando di Tolleranza.</param>
	'''<param name="bIsHeader">Booleano usato per distinguere intestazioni dal resto (unità, valori...). True se intestazione.</param>
	'''<param name="Mode">Contiene il tipo di intestazione da scrivere nel foglio dati. ("Standard" o "FCF" o "Calibro" ecs)</param>
	Sub WriteExcelToleranceHeader(ByRef DmisCmd As PCDLRN.Command, ByRef bIsHeader As Boolean, ByRef Mode As Short, Optional ByRef Inst As Object = 0)
		Dim AddRow, AddCol As Short
		Dim stop_at As Short
		Dim CurrHeaderID As String
		Dim i As Object
		Dim TempTable() As Short

		' With all-fields labels off in PCD label mode nothing is written, not even the separator
		' or the units line.
		If bAllFieldsLabel = False And FieldsLabelMode = 0 Then Exit Sub 'Non Scrivere si Ha allFieldsLabel False ed si è in modalità PCDLabels
		If Inst = 0 Then
			CurrHeaderID = ""
		Else
			CurrHeaderID = "[" & VB6.Format(Inst, "###0") & "]"
		End If

		' Position k of a block is Cells(DataRow + AddCol*k, DataCol + AddRow*k). LayoutMode 0
		' lays each block along one row and then steps to the next row. Any other value lays it
		' down one column and steps to the next column.
		If LayoutMode = 0 Then
			AddCol = 0
			' With DataRow 5 and DataCol 1, the ID lands in (5,1), the value label in (5,2) and
			' label i in (5,i+3). The block then ends by moving DataRow to 6.
			AddRow = 1 'Imposto spazi in verticale
		Else '1
			AddCol = 1 'Imposto spazi in orizzonatale
			AddRow = 0
		End If

		' With bSeparator set, one empty row (or column) is left before the block.
		If bSeparator = True Then
			DataRow = DataRow + AddRow
			DataCol = DataCol + AddCol
		End If

		' Tolerance-set commands have an empty ID, so CurrID and CurrDescription keep what was set
		' before. WriteExcelDimension blanks both before calling WriteTolerance for them.
		If DmisCmd.ID <> "" Then 'Per l'insieme delle tolleranze FCF questa parte non verrà eseguita
			CurrID = CStr(DmisCmd.ID) & CurrHeaderID
			CurrDescription = CreateDescriptionString(DmisCmd)
		End If

		If bIsHeader = True Then
			If bFieldsLabel = False Or FieldsLabelMode = 1 Then
				Exit Sub
			End If

			'Scrittura asse ID
			ExcelSheet.Cells(DataRow, DataCol) = MyLoadResString(308)
			ExcelSheet.Cells(DataRow, DataCol).Font.Bold = True

			'Scrittura asse Valori
			ExcelSheet.Cells(DataRow + AddCol * 1, DataCol + AddRow * 1) = MyLoadResString(309)
			ExcelSheet.Cells(DataRow + AddCol * 1, DataCol + AddRow * 1).Font.Bold = True

			If bIgnoreFCFs Then
				' Reads TP_LabelID(0) to (8), nine labels starting at block position 2, so the
				' array needs at least nine entries.
				For i = 0 To 8 'i=Vale il ciclo da 0 a 8
					ExcelSheet.Cells(DataRow + AddCol * (i + 2), DataCol + AddRow * (i + 2)) = MyLoadResString(TP_LabelID(i)) 'Costruzione asse delle ROWs del foglio Tolerance Excel
					ExcelSheet.Cells(DataRow + AddCol * (i + 2), DataCol + AddRow * (i + 2)).Font.Bold = True
				Next
			Else
				' Reads Tolerance_Segment_LabelID(0) to (18), nineteen labels starting at block
				' position 2.
				For i = 0 To 18 'i=Vale il ciclo da 0 a 18
					ExcelSheet.Cells(DataRow + AddCol * (i + 2), DataCol + AddRow * (i + 2)) = MyLoadResString(Tolerance_Segment_LabelID(i)) 'Costruzione asse delle ROWs del foglio Tolerance Excel
					ExcelSheet.Cells(DataRow + AddCol * (i + 2), DataCol + AddRow * (i + 2)).Font.Bold = True
				Next
			End If

			DataRow = DataRow + AddRow
			DataCol = DataCol + AddCol
		Else 'Se è la seconda richiesta della stessa ID, scrivila solo una volta o nel caso sia richiesto di scrivere tutte le Fields Labels si riscrive tutto
			' The units line holds the ID, the unit label and the unit value. The pointer then
			' advances one step, so the labels follow on the next row or column.
			If bUnits Then
				ExcelSheet.Cells(DataRow, DataCol) = CurrID
				ExcelSheet.Cells(DataRow, DataCol).Font.Bold = True

				ExcelSheet.Cells(DataRow + AddCol * 1, DataCol + AddRow * 1) = MyLoadResString(314)
				ExcelSheet.Cells(DataRow + AddCol * 1, DataCol + AddRow * 1).Font.Bold = True

				ExcelSheet.Cells(DataRow + AddCol * 2, DataCol + AddRow * 2) = DmisCmd(PCDLRN.ENUM_FIELD_TYPES.UNIT_TYPE, 0)
				ExcelSheet.Cells(DataRow + AddCol * 2, DataCol + AddRow * 2).Font.Bold = True


				DataRow = DataRow + AddRow
				DataCol = DataCol + AddCol
			End If

			' Field labels are repeated here only when labels are on and the DMIS label mode is
			' selected.
			If bFieldsLabel = False Or FieldsLabelMode = 0 Then
				Exit Sub
			End If

			' Only Mode 14 sets stop_at and fills TempTable. For any other Mode stop_at stays 0,
			' the label loop below does not run, and only the ID and value-axis cells are written.
			Select Case Mode
				Case -1
					Exit Sub
				Case 14 ' Profile line trattazione speciale in quanto ha il medesimo numero di tolleranze ma una differente tipologia
					stop_at = 19
					ReDim TempTable(stop_at)
					' Copies 20 entries, so Tolerance_Segment_LabelID must hold at least 20. The
					' loop reads only indexes 0 to 18.
					Array.Copy(Tolerance_Segment_LabelID, TempTable, 20)
			End Select

			'Scrittura asse ID
			ExcelSheet.Cells(DataRow, DataCol) = MyLoadResString(308)
			ExcelSheet.Cells(DataRow, DataCol).Font.Bold = True

			'Scrittura asse Valori
			ExcelSheet.Cells(DataRow + AddCol * 1, DataCol + AddRow * 1) = MyLoadResString(309)
			ExcelSheet.Cells(DataRow + AddCol * 1, DataCol + AddRow * 1).Font.Bold = True

			For i = 0 To stop_at - 1 ' Costruzione asse delle ROWs del foglio Tolerance Excel
				ExcelSheet.Cells(DataRow + AddCol * (i + 2), DataCol + AddRow * (i + 2)) = MyLoadResString(TempTable(i))
				ExcelSheet.Cells(DataRow + AddCol * (i + 2), DataCol + AddRow * (i + 2)).Font.Bold = True
			Next

			DataRow = DataRow + AddRow
			DataCol = DataCol + AddCol
		End If

	End Sub


End Class
