''' <summary>
''' Gathers and stores the options for exporting results to an Excel workbook or a CSV file, keeping
''' them per part program in a .P2X profile file. The caller first passes the program's full name,
''' bare name and install folder to SetPartName, which loads that program's .P2X file or, when it
''' does not exist, builds it from the shared DEFAULT.P2X and the built-in fallbacks. Execute then
''' pumps window messages until Continue saves the settings and hides the form, or Cancel stops the
''' application. Cell start positions are held in two sets of four Short fields, by row and by
''' column, and LayoutMode (0 row, 1 column, 2 custom) selects which set the HRow, HCol, DRow and
''' DCol boxes show and edit. Load probes whether Excel can be reached, and bExcelAbsent then forces
''' CSV output everywhere the output type is chosen.
''' </summary>
Friend Class MainForm
	Inherits System.Windows.Forms.Form

    ' variabili private del form
    Private PartProgName As String
	Private FullPartProgName As String
	''' <summary>
	''' Folder part of the part program's full name, including the trailing separator, e.g.
	''' "C:\Parts\"; it is put in front of any output file name that has no folder of its own.
	''' </summary>
	Private PartProgPath As String
	''' <summary>
	''' Full path of this program's settings file: the .P2X file next to the program.
	''' </summary>
	Private Pcd2ExcelFullIniFile As String
	''' <summary>
	''' Upper-cased bare name of the settings file, e.g. "ABC.P2X", compared with what Dir returns
	''' to test whether the file exists.
	''' </summary>
	Private Pcd2ExcelIniFile As String
	''' <summary>
	''' DEFAULT.P2X under the install folder: LoadDefaults reads it and the Defaults button
	''' overwrites it.
	''' </summary>
	Private Pcd2ExcelFullDafaultFile As String
	''' <summary>
	''' True for Excel output (TYPE 0 in the profile), False for CSV; SetExcel and SetCSV keep it in
	''' step with the two check boxes.
	''' </summary>
	Private bExcelFlag As Boolean
	Private bCancelFlag As Boolean
	''' <summary>
	''' Execute keeps looping while this is True; Continue and Cancel clear it.
	''' </summary>
	Private bExecuteFlag As Boolean
	''' <summary>
	''' Set in Load when no Excel instance could be obtained; from then on LoadIniFile, SetExcel and
	''' Activated all fall back to CSV.
	''' </summary>
	Private bExcelAbsent As Boolean
	''' <summary>
	''' 0 = by row, 1 = by column, 2 = custom; the Leave and option handlers use it to decide which
	''' field set the four position boxes write into.
	''' </summary>
	Private LayoutMode As Short
	''' <summary>
	''' By-row start cells; the built-in values are row 2, column 2 for the header and row 9, column
	''' 2 for the data.
	''' </summary>
	Private ByRowHeaderStartRow As Short
	Private ByRowHeaderStartCol As Short
	Private ByRowDataStartRow As Short
	Private ByRowDataStartCol As Short
	''' <summary>
	''' By-column start cells, with the same built-in values as the by-row set.
	''' </summary>
	Private ByColHeaderStartRow As Short
	Private ByColHeaderStartCol As Short
	Private ByColDataStartRow As Short
	Private ByColDataStartCol As Short
	Private Declare Function GetQueueStatus Lib "user32" (ByVal qsFlags As Integer) As Integer
    ' private declaration for get system language
    Private Declare Function GetLocaleInfo Lib "kernel32" Alias "GetLocaleInfoA" (ByVal Locale As Int32, ByVal LCType As Int32, ByVal lpLCData As String, ByVal cchData As Int32) As Int32
    ' variabli private per Excel
    Private ExcelApp As Microsoft.Office.Interop.Excel.Application
	'''''''''''''''''''''''
	' Funzioni pubbliche
	'''''''''''''''''''''''
	Public Function ChangeFileExtension(ByRef Name_Renamed As String, ByRef defExt As String, Optional ByRef defExt2 As Object = "") As String
		' Keeps the name unchanged when its extension already equals defExt or defExt2, ignoring
		' case; otherwise the extension is replaced or added. E.g. with "csv","txt": "out.txt"
		' stays, "out.xls" becomes "out.csv" and "out" becomes "out.csv".
		Dim FileExt As String
		Dim Position As Short
		Dim FileName As String
		
		FileExt = ""
		
		' The last dot is used, so "res.v2.xls" yields the extension "XLS" and the base "res.v2".
		Position = InStrRev(Name_Renamed, ".")
		If Position > 0 Then
			FileExt = UCase(Mid(Name_Renamed, Position + 1))
			FileName = Microsoft.VisualBasic.Left(Name_Renamed, Position - 1)
		Else
			FileName = Name_Renamed
		End If
		
		' Requiring a non-empty extension stops a name with no extension from matching an empty
		' defExt2.
		If FileExt <> "" And (UCase(defExt) = FileExt Or UCase(defExt2) = FileExt) Then
			ChangeFileExtension = Name_Renamed
		Else
			ChangeFileExtension = FileName & "." & defExt
		End If
		
	End Function
	
	''' <summary>
	''' Returns, as a string, one more than the highest number found after the base name among files
	''' named base*.ext in the output folder, or "0" when there are none. E.g. for "C:\Out\res.xls"
	''' with res.xls, res3.xls and res12.xls present, the pattern is "C:\Out\res*.xls", the suffixes
	''' give 3 and 12 (res.xls adds nothing) and the result is "13".
	''' </summary>
	Public Function CreateNextFilenameNumber(ByRef Name_Renamed As String, ByRef defExt As String) As String
		
		Dim Filename As String
		Dim FileCode As String
		Dim FileExt As Object
		Dim FileOnlyName As String
		Dim FilenameWithPath As String
		Dim FoundNumber As String
		Dim F1 As Short
		Dim FSlash As Short
		Dim Bslash As Short
		Dim FSlashOrBslash As Short
		Dim LenOfFile As Short
		
		' With no dot, defExt supplies the extension for the search pattern and the whole name
		' serves as the base.
		F1 = InStrRev(Name_Renamed, ".")
		If F1 > 0 Then
			FileExt = Mid(Name_Renamed, F1 + 1)
			FilenameWithPath = Microsoft.VisualBasic.Left(Name_Renamed, (F1 - 1))
		Else
			FileExt = defExt
			FilenameWithPath = Name_Renamed
		End If
		
		Filename = FilenameWithPath & "*." + FileExt
		
		' The later of the two separator kinds marks where the folder ends, so both "/" and "\"
		' paths work.
		FSlash = InStrRev(Name_Renamed, "/")
		Bslash = InStrRev(Name_Renamed, "\")
		If FSlash > Bslash Then
			FSlashOrBslash = FSlash
		Else
			FSlashOrBslash = Bslash
		End If
		
		' FileCode is the bare base name; Dir returns names without their folder, so its length is
		' what has to be cut from each match.
		If FSlashOrBslash > 0 Then
			FileOnlyName = Microsoft.VisualBasic.Left(Name_Renamed, (FSlashOrBslash - 1))
			LenOfFile = FSlashOrBslash + 1
			FileCode = Mid(FilenameWithPath, LenOfFile)
		Else
			FileCode = FilenameWithPath
		End If
		
		Dim StrNum As String
		Dim N As Short
		Dim MaxNum As Short
		MaxNum = -1
		' Dir with a wildcard returns the first match and each Dir() call the next, ending with
		' "".
		FoundNumber = Dir(Filename)
		Do While FoundNumber <> ""
			' Cutting the base name's length leaves the suffix plus extension, e.g. "12.xls" from
			' "res12.xls".
			StrNum = Mid(FoundNumber, Len(FileCode) + 1)
			F1 = InStrRev(StrNum, ".")
			' F1 > 1 demands at least one character between the base name and the dot, so the
			' unnumbered file itself is skipped.
			If F1 > 1 Then
				StrNum = Microsoft.VisualBasic.Left(StrNum, F1 - 1)
				' N is preset to -1 and conversion errors are ignored, so a suffix that is not a
				' number or does not fit a Short leaves -1 and never raises MaxNum.
				N = -1
                On Error Resume Next
                N = Int(CDbl(StrNum))
                On Error GoTo 0
				If N > MaxNum Then MaxNum = N
			End If
			FoundNumber = Dir()
		Loop 
		
		' MaxNum starts at -1, so an empty folder gives 0.
		CreateNextFilenameNumber = Format(MaxNum + 1, "")
	End Function
	
	''' <summary>
	''' Must run before Execute: it works out the part program folder and the settings file names,
	''' then fills the form from the program's .P2X file or creates that file.
	''' </summary>
	Public Sub SetPartName(ByRef FullName As String, ByRef Name_Renamed As String, ByRef PcdmisPath As String)
		
        Dim Test2, Test3 As Object, Position As Short
		'ripulisce flag di cancel
		bCancelFlag = False
		
		'Determina path dei file di lavorazione
		
		Test2 = UCase(Name_Renamed)
		Test3 = UCase(FullName)
		
		' The search uses upper-cased copies so case does not matter; the bare name must occur in
		' the full name, else Position becomes -1 and Left raises an error. E.g.
		' "C:\Parts\ABC.PRG" with "abc.prg" gives Position 9 and the folder "C:\Parts\".
		Position = InStrRev(Test3, Test2) - 1
		PartProgPath = Microsoft.VisualBasic.Left(FullName, Position)
		
		'Nome alla casella di testo Part program name
		PartProgramNameText.Text = FullName
		
		
		'Seleziona file pcd2excel associato
		Position = InStrRev(Test3, ".PRG") - 1
		' Both names must contain ".PRG", or Position becomes -1 and Left raises an error. The
		' settings file sits next to the program with the extension changed, e.g.
		' "C:\Parts\ABC.P2X".
		Pcd2ExcelFullIniFile = Microsoft.VisualBasic.Left(FullName, Position) & ".P2X"
		
		' Built from the upper-cased bare name, e.g. "ABC.P2X", for the existence test below.
		Position = InStrRev(Test2, ".PRG") - 1
		Pcd2ExcelIniFile = Microsoft.VisualBasic.Left(Test2, Position) & ".P2X"
		
		Pcd2ExcelFullDafaultFile = PcdmisPath & "\WIZARDS\DEFAULT.P2X"
		
		' Dir returns the bare file name when the file exists and "" when it does not, so equal
		' names mean the program already has its settings file.
		If Dir(Pcd2ExcelFullIniFile).ToLower = Pcd2ExcelIniFile.ToLower Then
            ' carica file INI
            LoadIniFile(Pcd2ExcelFullIniFile)
        Else
            ' Without a settings file the defaults are loaded and written out at once, including
            ' the output name, so the program gets its own .P2X file right away.
            LoadDefaults()
            SaveIniFile(Pcd2ExcelFullIniFile, False)
        End If
     
	End Sub
	
	''' <summary>
	''' Reports whether Cancel was pressed since the last SetPartName.
	''' </summary>
	Public Function isCancel() As Boolean
		isCancel = bCancelFlag
	End Function

    '''''''''''''''''''''
    'Funzioni Private
    '''''''''''''''''''''
    Private Sub LoadDefaults()
        'Setta i parametri come se avesimo premuto sul pulsante DEFAULT
        'output file type
        cboxExcel.Checked = True
        ' Checking the boxes raises their CheckedChanged handlers, so the Excel box runs SetExcel;
        ' most values set here are then overwritten by LoadIniFile at the end, which takes each
        ' key from DEFAULT.P2X or from its own built-in fallback.
        cboxCSV.Checked = False
        'Headers
        PartProgramNameCheck.CheckState = System.Windows.Forms.CheckState.Unchecked
        ' The program name header starts unchecked, so both of its length options are disabled.
        NameLenghtOption(0).Checked = True
        NameLenghtOption(0).Enabled = False
        NameLenghtOption(1).Enabled = False
        PartNameCheck.CheckState = System.Windows.Forms.CheckState.Checked
        RevisionCheck.CheckState = System.Windows.Forms.CheckState.Checked
        SerialNumberCheck.CheckState = System.Windows.Forms.CheckState.Checked
        StatCountCheck.CheckState = System.Windows.Forms.CheckState.Unchecked
        DateTimeCheck.CheckState = System.Windows.Forms.CheckState.Checked
        'Output Layout
        ByRowOption.Checked = True
        ByColumnOption.Checked = False
        ByColumnOption.Enabled = True
        CustomOption.Checked = False
        ' Custom layout is disabled here and nothing in LoadIniFile enables it again.
        CustomOption.Enabled = False
        UnitsCheck.CheckState = System.Windows.Forms.CheckState.Checked
        FieldLabelCheck.CheckState = System.Windows.Forms.CheckState.Checked
        LabelsOption(1).Checked = True
        DimensionSeparatorCheck.CheckState = System.Windows.Forms.CheckState.Checked
        ' posizione celle
        ByRowHeaderStartRow = 2
        ByRowHeaderStartCol = 2
        ByRowDataStartRow = 9
        ByRowDataStartCol = 2
        ByColHeaderStartRow = 2
        ByColHeaderStartCol = 2
        ByColDataStartRow = 9
        ByColDataStartCol = 2
        ' Reading DEFAULT.P2X also ends in SetExcel or SetCSV, which fixes the output extension
        ' and file number.
        LoadIniFile(Pcd2ExcelFullDafaultFile)
    End Sub

    ''' <summary>
    ''' Reads every profile key with its own fallback, writes the values into the check boxes,
    ''' option buttons and position fields, and finishes by switching to Excel or CSV mode. Integer
    ''' values go straight into CheckState, so 0 unchecks and 1 checks.
    ''' </summary>
    Private Sub LoadIniFile(ByRef IniFile As String)
        Dim R As Object
        Dim Test As Object
        Dim Value As Short
        Dim DummyString As String
        Dim DummyShort As Short
        Dim StrByte As String
        Dim Ret As Integer
        ' Determine output Layout

		' Read from INI File
		' OUTPUT FILE (TYPE,SHOW EXCEL,OVERWRITE,EXPORT MODE,NAME,SEPARATOR)
		' HEADERS (PART PROGRAM NAME,NAME LENGHT,FULL,PART NAME,REVISION NUMBER,SERIAL NUMBER,STATISTIC COUNT,DATE&TIME)
		' DIMENSION (BY ROW,BY COL,CUSTOM,HEADER ROW,HEADER COL,DATA ROW,DATA COL,UNITS,FIELD LABEL,FIELD LABEL MODE,ALL FIELD LABEL, SEPARATOR,IGNORE FCF)
		
		Value = GetPrivateProfileInt("OUTPUTFILE", "TYPE", 0, IniFile)
		' TYPE 0 means Excel; any other value means CSV.
		bExcelFlag = (Value = 0)
		
		
		Value = GetPrivateProfileInt("OUTPUTFILE", "SHOW EXCEL", 0, IniFile)
        ShowExcelCheck.CheckState = Value

        Value = GetPrivateProfileInt("OUTPUTFILE", "OVERWRITE", 0, IniFile)
        ' OVERWRITE 2 selects Append only in Excel mode. Checking one option raises its handler,
        ' which unchecks the other two.
        OptionAdd.Checked = (bExcelFlag And Value = 2)
        OptionNO.Checked = (Value = 0)
        OptionYES.Checked = (Value = 1)
        ' The file number is shown only with OptionNO, the same rule the option handlers keep.
        FileNumberLabel.Visible = OptionNO.Checked
        FileNumberText.Visible = OptionNO.Checked

        Value = GetPrivateProfileInt("OUTPUTFILE", "EXPORT MODE", 0, IniFile)
        ExportOrExecutionOption(0).Checked = (Value = 0)
        ExportOrExecutionOption(1).Checked = (Value = 1)


        ' The buffer is pre-filled with 1024 spaces for the call to write into; the call returns
        ' how many characters it copied, and Left keeps exactly those.
        DummyString = Space(1024)
        DummyShort = GetPrivateProfileString("OUTPUTFILE", "NAME", "", DummyString, 1024, IniFile)
        If DummyShort > 0 Then
            OutputFileNameText.Text = Microsoft.VisualBasic.Left(DummyString, DummyShort)
            ' A stored name with neither kind of slash is taken as relative to the part program
            ' folder, e.g. "out.xls" becomes "C:\Parts\out.xls".
            Test = InStrRev(OutputFileNameText.Text, "/")
            R = InStrRev(OutputFileNameText.Text, "\")
            If Test > R Then
                Test = Test
            Else
                Test = R
            End If
            If Test = 0 Then
                OutputFileNameText.Text = PartProgPath & OutputFileNameText.Text
            End If
        End If

        ' Separator
        DummyString = Space(10)
        DummyShort = GetPrivateProfileString("OUTPUTFILE", "SEPARATOR", "", DummyString, 10, IniFile)
        If DummyShort > 0 Then
            ' Only the first non-blank character is kept as the separator.
            txtSeparator.Text = Microsoft.VisualBasic.Left(Trim(DummyString), 1)
        Else
            ' With no stored separator, a locale value is read into a 4-character zero-filled
            ' buffer; Ret counts the terminating null, so Ret - 1 characters are kept, and a Ret
            ' of 0 or 1 falls back to a comma.
            StrByte = New String(Chr(0), 4)
            Ret = GetLocaleInfo(&H400, &HC, StrByte, Len(StrByte))
            If Ret > 1 Then
                txtSeparator.Text = Microsoft.VisualBasic.Left(StrByte, Ret - 1)
            Else
                txtSeparator.Text = ","
            End If
        End If
        'HEADERS (PART PROGRAM NAME,NAME LENGHT,FULL,PART NAME,REVISION NUMBER,SERIAL NUMBER,STATISTIC COUNT,DATE&TIME)
        Value = GetPrivateProfileInt("HEADERS", "PART PROGRAM NAME", 1, IniFile)
        PartProgramNameCheck.CheckState = Value
        ' The name length options are usable only when the program name header is on.
        NameLenghtOption(0).Enabled = (Value = 1)
        NameLenghtOption(1).Enabled = (Value = 1)
        Value = GetPrivateProfileInt("HEADERS", "FULL", 0, IniFile)
        NameLenghtOption(0).Checked = (Value = 0)
        NameLenghtOption(1).Checked = (Value = 1)
        Value = GetPrivateProfileInt("HEADERS", "PART NAME", 1, IniFile)
        PartNameCheck.CheckState = Value
        Value = GetPrivateProfileInt("HEADERS", "REVISION NUMBER", 1, IniFile)
        RevisionCheck.CheckState = Value
        Value = GetPrivateProfileInt("HEADERS", "SERIAL NUMBER", 1, IniFile)
        SerialNumberCheck.CheckState = Value
        Value = GetPrivateProfileInt("HEADERS", "STATISTIC COUNT", 0, IniFile)
        StatCountCheck.CheckState = Value
        Value = GetPrivateProfileInt("HEADERS", "DATE&TIME", 1, IniFile)
        DateTimeCheck.CheckState = Value
        'DIMENSION (BY ROW,BY COL,CUSTOM,HEADER ROW,HEADER COL,DATA ROW,DATA COL,UNITS,FIELD LABEL,FIELD LABEL MODE,ALL FIELD LABEL, SEPARATOR,IGNORE FCF)
        Value = GetPrivateProfileInt("DIMENSION", "USE TRACEFIELD", 0, IniFile)
        UseTraceFieldCheck.CheckState = Value
        Value = GetPrivateProfileInt("DIMENSION", "USE STAT", 0, IniFile)
        UseStatCheck.CheckState = Value
        ' The trace field option is usable only when USE STAT is 1, as in
        ' UseStatCheck_CheckStateChanged.
        UseTraceFieldCheck.Enabled = (Value = 1)
        LayoutMode = GetPrivateProfileInt("DIMENSION", "LAYOUT", 0, IniFile)
        ByRowHeaderStartRow = GetPrivateProfileInt("DIMENSION BY ROW", "HEADER ROW", 2, IniFile)
        ByRowHeaderStartCol = GetPrivateProfileInt("DIMENSION BY ROW", "HEADER COL", 2, IniFile)
        ByRowDataStartRow = GetPrivateProfileInt("DIMENSION BY ROW", "DATA ROW", 9, IniFile)
        ByRowDataStartCol = GetPrivateProfileInt("DIMENSION BY ROW", "DATA COL", 2, IniFile)
        ByColHeaderStartRow = GetPrivateProfileInt("DIMENSION BY COL", "HEADER ROW", 2, IniFile)
        ByColHeaderStartCol = GetPrivateProfileInt("DIMENSION BY COL", "HEADER COL", 2, IniFile)
        ByColDataStartRow = GetPrivateProfileInt("DIMENSION BY COL", "DATA ROW", 9, IniFile)
        ByColDataStartCol = GetPrivateProfileInt("DIMENSION BY COL", "DATA COL", 2, IniFile)
        ' LayoutMode already holds the stored mode, so the option handlers raised here skip their
        ' step that copies the text boxes into the other layout's fields and just reload the
        ' boxes. An option that was already checked raises no event, hence the explicit box
        ' filling below.
        ByRowOption.Checked = (LayoutMode = 0)
        ByColumnOption.Checked = (LayoutMode = 1)
        CustomOption.Checked = False
        If LayoutMode = 0 Then
            FrameRowCol.Visible = True
            HRow.Text = Str(ByRowHeaderStartRow)
            HCol.Text = Str(ByRowHeaderStartCol)
            DRow.Text = Str(ByRowDataStartRow)
            DCol.Text = Str(ByRowDataStartCol)
        ElseIf LayoutMode = 1 Then ' per colonna
            FrameRowCol.Visible = True
            HRow.Text = Str(ByColHeaderStartRow)
            HCol.Text = Str(ByColHeaderStartCol)
            DRow.Text = Str(ByColDataStartRow)
            DCol.Text = Str(ByColDataStartCol)
        Else ' disabilita input posizione celle
            ' Custom layout hides the start cell inputs.
            FrameRowCol.Visible = False
        End If
        Value = GetPrivateProfileInt("DIMENSION", "UNITS", 1, IniFile)
        UnitsCheck.CheckState = Value
        Value = GetPrivateProfileInt("DIMENSION", "FIELD LABEL", 1, IniFile)
        FieldLabelCheck.CheckState = Value
        Value = GetPrivateProfileInt("DIMENSION", "FIELD LABEL MODE", 1, IniFile)
        ' FIELD LABEL MODE 0 selects the first label option and 1 the second.
        LabelsOption(0).Checked = (Value = 0)
        LabelsOption(1).Checked = (Value = 1)
        Value = GetPrivateProfileInt("DIMENSION", "ALL FIELD LABEL", 1, IniFile)
        AllFieldCheck.CheckState = Value
        Value = GetPrivateProfileInt("DIMENSION", "SEPARATOR", 1, IniFile)
        DimensionSeparatorCheck.CheckState = Value
        Value = GetPrivateProfileInt("DIMENSION", "UNITS", 1, IniFile)
        UnitsCheck.CheckState = Value
        Value = GetPrivateProfileInt("DIMENSION", "IGNORE FCF", 0, IniFile)
        IgnoreFCFsCheck.CheckState = Value

        ' A missing Excel overrides a stored TYPE of 0.
        If bExcelAbsent And bExcelFlag Then bExcelFlag = False

        ' Both paths rewrite the output name's extension and recompute the next file number.
        If bExcelFlag Then
            SetExcel()
        Else
            SetCSV()
        End If

    End Sub

    ''' <summary>
    ''' Gives the output name an .xls extension and recomputes its next free number, then selects
    ''' Excel unless it is absent.
    ''' </summary>
    Private Sub SetExcel()
        If OutputFileNameText.Text <> "" Then
            OutputFileNameText.Text = ChangeFileExtension(OutputFileNameText.Text, "xls", "")
            FileNumberText.Text = CreateNextFilenameNumber(OutputFileNameText.Text, "xls")
        End If

        If Not bExcelAbsent Then
            bExcelFlag = True
            cboxExcel.Checked = True
            cboxCSV.Checked = False
        Else
            bExcelFlag = False
            cboxExcel.Checked = False
            cboxCSV.Checked = True
        End If
        ' Append is offered only for Excel output.
        OptionAdd.Enabled = bExcelFlag
        ShowExcelCheck.Enabled = True

    End Sub

    ''' <summary>
    ''' Keeps a .csv or .txt name, otherwise switches it to .csv; the number search uses the name's
    ''' own extension, so a .txt name counts .txt files.
    ''' </summary>
    Private Sub SetCSV()

        If OutputFileNameText.Text <> "" Then
            OutputFileNameText.Text = ChangeFileExtension(OutputFileNameText.Text, "csv", "txt")
            FileNumberText.Text = CreateNextFilenameNumber(OutputFileNameText.Text, "csv")
        End If

        bExcelFlag = False
        ' Unchecking the Excel box raises its handler, which does nothing for an unchecked box.
        cboxExcel.Checked = False
        cboxCSV.Checked = True

        OptionAdd.Enabled = bExcelFlag
        ShowExcelCheck.Enabled = False
        ' Append is Excel-only, so a selected Append falls back to OptionNO and shows the file
        ' number again.
        If OptionAdd.Checked Then
            OptionAdd.Checked = False
            OptionNO.Checked = True
            FileNumberLabel.Visible = True
            FileNumberText.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' Writes each key that LoadIniFile reads, as the strings "0", "1" or "2". With isDefault True
    ''' the output NAME is not written, so the shared default file never receives a program's output
    ''' path from here.
    ''' </summary>
    Private Sub SaveIniFile(ByRef IniFile As String, ByRef isDefault As Boolean)

        Dim result As Object
        Dim S1 As String

        If bExcelFlag Then
            WritePrivateProfileString("OUTPUTFILE", "TYPE", "0", IniFile)
        Else
            WritePrivateProfileString("OUTPUTFILE", "TYPE", "1", IniFile)
        End If

        If ShowExcelCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
            WritePrivateProfileString("OUTPUTFILE", "SHOW EXCEL", "1", IniFile)
        Else
            WritePrivateProfileString("OUTPUTFILE", "SHOW EXCEL", "0", IniFile)
        End If


        ' separator
        WritePrivateProfileString("OUTPUTFILE", "SEPARATOR", txtSeparator.Text, IniFile)

        ' OVERWRITE is 2 only for Append in Excel mode, 0 for OptionNO, and 1 in every other case.
        If OptionAdd.Checked And bExcelFlag Then
            WritePrivateProfileString("OUTPUTFILE", "OVERWRITE", "2", IniFile)
        ElseIf OptionNO.Checked Then 
            WritePrivateProfileString("OUTPUTFILE", "OVERWRITE", "0", IniFile)
        Else
            WritePrivateProfileString("OUTPUTFILE", "OVERWRITE", "1", IniFile)
        End If
        'Export/Execution option
        If ExportOrExecutionOption(0).Checked Then
            WritePrivateProfileString("OUTPUTFILE", "EXPORT MODE", "0", IniFile)
        Else
            WritePrivateProfileString("OUTPUTFILE", "EXPORT MODE", "1", IniFile)
        End If
        If Not isDefault Then
            WritePrivateProfileString("OUTPUTFILE", "NAME", OutputFileNameText.Text, IniFile)
        End If

        If PartProgramNameCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
            result = WritePrivateProfileString("HEADERS", "PART PROGRAM NAME", "1", IniFile)
        Else
            WritePrivateProfileString("HEADERS", "PART PROGRAM NAME", "0", IniFile)
        End If

        If NameLenghtOption(0).Checked Then
            WritePrivateProfileString("HEADERS", "FULL", "0", IniFile)
        Else
            WritePrivateProfileString("HEADERS", "FULL", "1", IniFile)
        End If

        If PartNameCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
            WritePrivateProfileString("HEADERS", "PART NAME", "1", IniFile)
        Else
            WritePrivateProfileString("HEADERS", "PART NAME", "0", IniFile)
        End If

        If RevisionCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
            WritePrivateProfileString("HEADERS", "REVISION NUMBER", "1", IniFile)
        Else
            WritePrivateProfileString("HEADERS", "REVISION NUMBER", "0", IniFile)
        End If

        If SerialNumberCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
            WritePrivateProfileString("HEADERS", "SERIAL NUMBER", "1", IniFile)
        Else
            WritePrivateProfileString("HEADERS", "SERIAL NUMBER", "0", IniFile)
        End If

        If StatCountCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
            WritePrivateProfileString("HEADERS", "STATISTIC COUNT", "1", IniFile)
        Else
            WritePrivateProfileString("HEADERS", "STATISTIC COUNT", "0", IniFile)
        End If

        If DateTimeCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
            WritePrivateProfileString("HEADERS", "DATE&TIME", "1", IniFile)
        Else
            WritePrivateProfileString("HEADERS", "DATE&TIME", "0", IniFile)
        End If

        ' The CheckState is used directly as a condition, so any nonzero state writes "1".
        If UseStatCheck.CheckState Then
            WritePrivateProfileString("DIMENSION", "USE STAT", "1", IniFile)
        Else
            WritePrivateProfileString("DIMENSION", "USE STAT", "0", IniFile)
        End If

        If UseTraceFieldCheck.CheckState Then
            WritePrivateProfileString("DIMENSION", "USE TRACEFIELD", "1", IniFile)
        Else
            WritePrivateProfileString("DIMENSION", "USE TRACEFIELD", "0", IniFile)
        End If

        ' LAYOUT 2 is written when neither row nor column layout is chosen, i.e. custom.
        If ByRowOption.Checked Then
            WritePrivateProfileString("DIMENSION", "LAYOUT", "0", IniFile)
        ElseIf ByColumnOption.Checked Then
            WritePrivateProfileString("DIMENSION", "LAYOUT", "1", IniFile)
        Else
            WritePrivateProfileString("DIMENSION", "LAYOUT", "2", IniFile)
        End If

        ' Both field sets are written whatever the layout, so the unused one survives; Str puts a
        ' leading space before non-negative numbers, e.g. " 9".
        S1 = Str(ByRowHeaderStartRow)
        WritePrivateProfileString("DIMENSION BY ROW", "HEADER ROW", S1, IniFile)
        S1 = Str(ByRowHeaderStartCol)
        WritePrivateProfileString("DIMENSION BY ROW", "HEADER COL", S1, IniFile)
        S1 = Str(ByRowDataStartRow)
        WritePrivateProfileString("DIMENSION BY ROW", "DATA ROW", S1, IniFile)
        S1 = Str(ByRowDataStartCol)
        WritePrivateProfileString("DIMENSION BY ROW", "DATA COL", S1, IniFile)
        S1 = Str(ByColHeaderStartRow)
        WritePrivateProfileString("DIMENSION BY COL", "HEADER ROW", S1, IniFile)
        S1 = Str(ByColHeaderStartCol)
        WritePrivateProfileString("DIMENSION BY COL", "HEADER COL", S1, IniFile)
        S1 = Str(ByColDataStartRow)
        WritePrivateProfileString("DIMENSION BY COL", "DATA ROW", S1, IniFile)
        S1 = Str(ByColDataStartCol)
        WritePrivateProfileString("DIMENSION BY COL", "DATA COL", S1, IniFile)


        If UnitsCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
            WritePrivateProfileString("DIMENSION", "UNITS", "1", IniFile)
        Else
            WritePrivateProfileString("DIMENSION", "UNITS", "0", IniFile)
        End If

        If FieldLabelCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
            WritePrivateProfileString("DIMENSION", "FIELD LABEL", "1", IniFile)
        Else
            WritePrivateProfileString("DIMENSION", "FIELD LABEL", "0", IniFile)
        End If

        If LabelsOption(0).Checked Then
            WritePrivateProfileString("DIMENSION", "FIELD LABEL MODE", "0", IniFile)
        Else
            WritePrivateProfileString("DIMENSION", "FIELD LABEL MODE", "1", IniFile)
        End If

        If AllFieldCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
            WritePrivateProfileString("DIMENSION", "ALL FIELD LABEL", "1", IniFile)
        Else
            WritePrivateProfileString("DIMENSION", "ALL FIELD LABEL", "0", IniFile)
        End If

        If DimensionSeparatorCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
            WritePrivateProfileString("DIMENSION", "SEPARATOR", "1", IniFile)
        Else
            WritePrivateProfileString("DIMENSION", "SEPARATOR", "0", IniFile)
        End If

        If IgnoreFCFsCheck.CheckState = System.Windows.Forms.CheckState.Checked Then
            WritePrivateProfileString("DIMENSION", "IGNORE FCF", "1", IniFile)
        Else
            WritePrivateProfileString("DIMENSION", "IGNORE FCF", "0", IniFile)
        End If


    End Sub

    ''' <summary>
    ''' Waits for the user without a modal dialog by calling DoEvents until Continue or Cancel
    ''' clears bExecuteFlag; the result is True unless the cancel flag is set.
    ''' </summary>
    Public Function Execute() As Boolean
		
		bExecuteFlag = True
		Do While bExecuteFlag 
			System.Windows.Forms.Application.DoEvents()
		Loop 
		Execute = Not bCancelFlag
		
	End Function
	
	''' <summary>
	''' Any error inside jumps to L0 and ends the handler silently; a cancelled dialog leaves the
	''' name unchanged.
	''' </summary>
	Private Sub BrowseExcel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles BrowseExcel.Click
		
		On Error GoTo L0
		
		CommonDialog1Save.Title = MyLoadResString(211)
		If bExcelFlag Then
			CommonDialog1Save.Filter = MyLoadResString(212)
			CommonDialog1Save.DefaultExt = "XLS"
			CommonDialog1Save.FilterIndex = 1
		Else
			CommonDialog1Save.Filter = MyLoadResString(213)
			CommonDialog1Save.DefaultExt = "CSV"
			CommonDialog1Save.FilterIndex = 1
		End If
		
		If CommonDialog1Save.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
		
		OutputFileNameText.Text = CommonDialog1Save.FileName
		If bExcelFlag Then
			' A new file name needs a new free number, counted with the current output type's
			' extension.
			FileNumberText.Text = CreateNextFilenameNumber(OutputFileNameText.Text, "xls")
		Else
			FileNumberText.Text = CreateNextFilenameNumber(OutputFileNameText.Text, "csv")
		End If
		
		Exit Sub
L0: 
		
	End Sub
	
	''' <summary>
	''' On switching to by-row from by-column while visible, the boxes are first saved into the
	''' by-column fields; a box that is not numeric or is negative is reset to its stored value,
	''' focused, and the switch stops before the by-row values are loaded.
	''' </summary>
	Private Sub ByRowOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ByRowOption.CheckedChanged
		
		If eventSender.Checked Then
			
			' While the form is hidden, e.g. during LoadIniFile, the boxes are not saved back.
			If LayoutMode = 1 And Me.Visible Then
				
				If Not IsNumeric(HRow.Text) Or Val(HRow.Text) < 0 Then
					HRow.Text = Str(ByColHeaderStartRow)
					If HRow.Visible Then
						HRow.Focus()
					End If
					Exit Sub
				Else
					ByColHeaderStartRow = Val(HRow.Text)
				End If
				If Not IsNumeric(HCol.Text) Or Val(HCol.Text) < 0 Then
					HCol.Text = Str(ByColHeaderStartCol)
					If HCol.Visible Then
						HCol.Focus()
					End If
					Exit Sub
				Else
					ByColHeaderStartCol = Val(HCol.Text)
				End If
				If Not IsNumeric(DRow.Text) Or Val(DRow.Text) < 0 Then
					DRow.Text = Str(ByColDataStartRow)
					If DRow.Visible Then
						DRow.Focus()
					End If
					Exit Sub
				Else
					ByColDataStartRow = Val(DRow.Text)
				End If
				If Not IsNumeric(DCol.Text) Or Val(DCol.Text) < 0 Then
					DCol.Text = Str(ByColDataStartCol)
					If DCol.Visible Then
						DCol.Focus()
					End If
					Exit Sub
				Else
					ByColDataStartCol = Val(DCol.Text)
				End If
				
			End If
			
			
			CustomizeCommand.Enabled = False
			LayoutMode = 0
			' Setting the other two options to unchecked raises their handlers, which do nothing
			' for an unchecked option.
			ByRowOption.Checked = True
			ByColumnOption.Checked = False
			CustomOption.Checked = False
			
			' The boxes now show the by-row set.
			HRow.Text = Str(ByRowHeaderStartRow)
			HCol.Text = Str(ByRowHeaderStartCol)
			DRow.Text = Str(ByRowDataStartRow)
			DCol.Text = Str(ByRowDataStartCol)
			
		End If
	End Sub
	
	''' <summary>
	''' Runs on each activation, so a missing Excel keeps CSV forced and the Excel choices disabled.
	''' </summary>
	Private Sub MainForm_Activated(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Activated
		Text = MyLoadResString(132)
		If bExcelAbsent Then
			cboxExcel.Enabled = False
			ShowExcelCheck.Enabled = False
			cboxCSV.Checked = True
		End If
	End Sub
	
	''' <summary>
	''' Accepts 0 to Short.MaxValue and truncates fractions, e.g. "12.7" stores 12; anything else
	''' refocuses the box and restores the stored value. OrElse ensures CDbl runs only after the
	''' text has passed the numeric check.
	''' </summary>
	Private Sub HRow_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HRow.Leave
		
		If Not IsNumeric(HRow.Text) Or Val(HRow.Text) < 0 OrElse CDbl(HRow.Text) > Short.MaxValue Then
			HRow.Focus()
			HRow.Text = Str(If(LayoutMode = 1, ByColHeaderStartRow, ByRowHeaderStartRow))
			Exit Sub
		ElseIf LayoutMode = 1 Then
			' Only mode 1 writes the by-column set; modes 0 and 2 both write the by-row set.
			ByColHeaderStartRow = Int(CDbl(HRow.Text))
		Else
			ByRowHeaderStartRow = Int(CDbl(HRow.Text))
		End If
		
	End Sub
	
	''' <summary>
	''' Same checks and storage rule as HRow_Leave, for the header column.
	''' </summary>
	Private Sub HCol_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HCol.Leave
		
		If Not IsNumeric(HCol.Text) Or Val(HCol.Text) < 0 OrElse CDbl(HCol.Text) > Short.MaxValue Then
			HCol.Focus()
			HCol.Text = Str(If(LayoutMode = 1, ByColHeaderStartCol, ByRowHeaderStartCol))
			Exit Sub
		ElseIf LayoutMode = 1 Then
			ByColHeaderStartCol = Int(CDbl(HCol.Text))
		Else
			ByRowHeaderStartCol = Int(CDbl(HCol.Text))
		End If
		
	End Sub
	
	''' <summary>
	''' Same checks and storage rule as HRow_Leave, for the data row.
	''' </summary>
	Private Sub DRow_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DRow.Leave
		
		If Not IsNumeric(DRow.Text) Or Val(DRow.Text) < 0 OrElse CDbl(DRow.Text) > Short.MaxValue Then
			DRow.Focus()
			DRow.Text = Str(If(LayoutMode = 1, ByColDataStartRow, ByRowDataStartRow))
			Exit Sub
		ElseIf LayoutMode = 1 Then
			ByColDataStartRow = Int(CDbl(DRow.Text))
		Else
			ByRowDataStartRow = Int(CDbl(DRow.Text))
		End If
		
	End Sub
	
	''' <summary>
	''' Same checks and storage rule as HRow_Leave, for the data column.
	''' </summary>
	Private Sub DCol_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCol.Leave
		
		If Not IsNumeric(DCol.Text) Or Val(DCol.Text) < 0 OrElse CDbl(DCol.Text) > Short.MaxValue Then
			DCol.Focus()
			DCol.Text = Str(If(LayoutMode = 1, ByColDataStartCol, ByRowDataStartCol))
			Exit Sub
		ElseIf LayoutMode = 1 Then
			ByColDataStartCol = Int(CDbl(DCol.Text))
		Else
			ByRowDataStartCol = Int(CDbl(DCol.Text))
		End If
		
	End Sub
	
	Private Sub MainForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' Every caption comes from the resource strings by number, so the form follows the loaded
		' language.
		PartProgramLabel.Text = MyLoadResString(101)
		OutputFileFrame.Text = MyLoadResString(133)
		FileTypeFrame.Text = MyLoadResString(102)
		cboxExcel.Text = MyLoadResString(103)
		cboxCSV.Text = MyLoadResString(104)
		OverwriteModeFrame.Text = MyLoadResString(105)
		OptionNO.Text = MyLoadResString(107)
		OptionYES.Text = MyLoadResString(106)
		OptionAdd.Text = MyLoadResString(108)
		FileNameLabel.Text = MyLoadResString(139)
		BrowseExcel.Text = MyLoadResString(138)
		OututLayoutFrame.Text = MyLoadResString(109)
		HeadersFrame.Text = MyLoadResString(110)
		PartProgramNameCheck.Text = MyLoadResString(111)
		NameLenghtOption(0).Text = MyLoadResString(112)
		NameLenghtOption(1).Text = MyLoadResString(113)
		PartNameCheck.Text = MyLoadResString(114)
		RevisionCheck.Text = MyLoadResString(115)
		SerialNumberCheck.Text = MyLoadResString(116)
		StatCountCheck.Text = MyLoadResString(117)
		DateTimeCheck.Text = MyLoadResString(118)
		DimensionFrame.Text = MyLoadResString(119)
		ByRowOption.Text = MyLoadResString(120)
		ByColumnOption.Text = MyLoadResString(121)
		CustomOption.Text = MyLoadResString(122)
		CustomizeCommand.Text = MyLoadResString(123)
		UnitsCheck.Text = MyLoadResString(124)
		FieldLabelCheck.Text = MyLoadResString(125)
		LabelsOption(0).Text = MyLoadResString(126)
		LabelsOption(1).Text = MyLoadResString(127)
		DimensionSeparatorCheck.Text = MyLoadResString(128)
		DefaultsCommand.Text = MyLoadResString(129)
		CancelCommand.Text = MyLoadResString(130)
		ContinueCommand.Text = MyLoadResString(131)
		LabelHeaderRowCol.Text = MyLoadResString(141)
		LabelDataRowCol.Text = MyLoadResString(142)
		FileNumberLabel.Text = MyLoadResString(143)
		AllFieldCheck.Text = MyLoadResString(144)
		ExportOrExecutionOption(0).Text = MyLoadResString(146)
		ExportOrExecutionOption(1).Text = MyLoadResString(147)
		MultipleInstanceFrame.Text = MyLoadResString(145)
		ShowExcelCheck.Text = MyLoadResString(148)
		StatisticFrame.Text = MyLoadResString(154)
		UseStatCheck.Text = MyLoadResString(155)
		UseTraceFieldCheck.Text = MyLoadResString(156)
		IgnoreFCFsCheck.Text = MyLoadResString(160)

        bExcelAbsent = False
        ' First tries to attach to a running Excel, then to start one; errors are ignored, so a
        ' failure shows up only as ExcelApp staying Nothing.
        On Error Resume Next
        ExcelApp = GetObject(, "Excel.Application")
        If Err.Number <> 0 Then
            Err.Clear()
            ExcelApp = CreateObject("Excel.Application")
        End If
        If ExcelApp Is Nothing Then
            MsgBox("Error encountered creating Excel.Application or Microsoft Excel does not exist" & vbCrLf & "Can export as CSV file only", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "PCD2Excel")
            bExcelAbsent = True
        Else
            bExcelAbsent = False
            ' The instance only serves as a probe for Excel being present, so the reference is
            ' dropped at once.
            ExcelApp = Nothing
        End If
	End Sub
	
	
    Private Sub CancelCommand_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelCommand.Click
		
		' The flags are set before End, which stops the whole application at once, so the Execute
		' loop does not resume after Cancel.
		bCancelFlag = True
		bExecuteFlag = False
		End

	End Sub


    ''' <summary>
    ''' Mirror of the by-row handler: on leaving by-row while visible, the boxes are saved into the
    ''' by-row fields, and an invalid box stops the switch; then the by-column set is loaded into
    ''' the boxes.
    ''' </summary>
    Private Sub ByColumnOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ByColumnOption.CheckedChanged

        If eventSender.Checked Then

			If LayoutMode = 0 And Me.Visible Then
				
				If Not IsNumeric(HRow.Text) Or Int(CDbl(HRow.Text)) < 0 Then
					HRow.Text = Str(ByRowHeaderStartRow)
					If HRow.Visible Then
						HRow.Focus()
					End If
					Exit Sub
				Else
					ByRowHeaderStartRow = Int(CDbl(HRow.Text))
				End If
				If Not IsNumeric(HCol.Text) Or Int(CDbl(HCol.Text)) < 0 Then
					HCol.Text = Str(ByRowHeaderStartCol)
					If HCol.Visible Then
						HCol.Focus()
					End If
					Exit Sub
				Else
					ByRowHeaderStartCol = Int(CDbl(HCol.Text))
				End If
				If Not IsNumeric(DRow.Text) Or Int(CDbl(DRow.Text)) < 0 Then
					DRow.Text = Str(ByRowDataStartRow)
					If DRow.Visible Then
						DRow.Focus()
					End If
					Exit Sub
				Else
					ByRowDataStartRow = Int(CDbl(DRow.Text))
				End If
				If Not IsNumeric(DCol.Text) Or Int(CDbl(DCol.Text)) < 0 Then
					DCol.Text = Str(ByRowDataStartCol)
					If DCol.Visible Then
						DCol.Focus()
					End If
					Exit Sub
				Else
					ByRowDataStartCol = Int(CDbl(DCol.Text))
				End If
				
			End If
			
			
			CustomizeCommand.Enabled = False
			LayoutMode = 1
			ByRowOption.Checked = False
			ByColumnOption.Checked = True
			CustomOption.Checked = False
			
			HRow.Text = Str(ByColHeaderStartRow)
			HCol.Text = Str(ByColHeaderStartCol)
			DRow.Text = Str(ByColDataStartRow)
			DCol.Text = Str(ByColDataStartCol)
			
		End If
	End Sub
	
	''' <summary>
	''' Acts only when the box becomes checked; unchecking it needs nothing, since the other box's
	''' handler does the switch.
	''' </summary>
	Private Sub cboxCSV_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboxCSV.CheckedChanged
		
		If eventSender.Checked Then
			SetCSV()
		End If
	End Sub
	
	Private Sub cboxExcel_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboxExcel.CheckedChanged
		
		If eventSender.Checked Then
			SetExcel()
		End If
		
	End Sub
	
	''' <summary>
	''' Needs an output name, else focus returns to that box. The boxes are copied into the current
	''' layout's set (by column for mode 1, by row otherwise, truncated, e.g. "9.8" gives 9), the
	''' program's .P2X is saved with its output name, and clearing bExecuteFlag lets Execute return
	''' True.
	''' </summary>
	Private Sub ContinueCommand_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ContinueCommand.Click
		
		
		If OutputFileNameText.Text = "" Then
			OutputFileNameText.Focus()
		Else
			If Not System.Windows.Forms.Cursor.Current.Equals(System.Windows.Forms.Cursors.WaitCursor) Then System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
			' Lets the wait cursor appear before the save starts.
			System.Windows.Forms.Application.DoEvents()
			If LayoutMode = 1 Then
				ByColHeaderStartRow = Int(CDbl(HRow.Text))
				ByColHeaderStartCol = Int(CDbl(HCol.Text))
				ByColDataStartRow = Int(CDbl(DRow.Text))
				ByColDataStartCol = Int(CDbl(DCol.Text))
			Else
				ByRowHeaderStartRow = Int(CDbl(HRow.Text))
				ByRowHeaderStartCol = Int(CDbl(HCol.Text))
				ByRowDataStartRow = Int(CDbl(DRow.Text))
				ByRowDataStartCol = Int(CDbl(DCol.Text))
			End If
            SaveIniFile(Pcd2ExcelFullIniFile, False)
			bCancelFlag = False
			bExecuteFlag = False
			Me.Hide()
		End If
	End Sub
	
	''' <summary>
	''' Entering custom layout first saves the boxes into whichever set was active, under the same
	''' validation as the other layout handlers; the boxes keep their text and the Customize button
	''' is enabled.
	''' </summary>
	Private Sub CustomOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CustomOption.CheckedChanged
		
		If eventSender.Checked Then
			
			If LayoutMode = 0 And Me.Visible Then
				
				If Not IsNumeric(HRow.Text) Or Int(CDbl(HRow.Text)) < 0 Then
					HRow.Text = Str(ByRowHeaderStartRow)
					If HRow.Visible Then
						HRow.Focus()
					End If
					Exit Sub
				Else
					ByRowHeaderStartRow = Int(CDbl(HRow.Text))
				End If
				If Not IsNumeric(HCol.Text) Or Int(CDbl(HCol.Text)) < 0 Then
					HCol.Text = Str(ByRowHeaderStartCol)
					If HCol.Visible Then
						HCol.Focus()
					End If
					Exit Sub
				Else
					ByRowHeaderStartCol = Int(CDbl(HCol.Text))
				End If
				If Not IsNumeric(DRow.Text) Or Int(CDbl(DRow.Text)) < 0 Then
					DRow.Text = Str(ByRowDataStartRow)
					If DRow.Visible Then
						DRow.Focus()
					End If
					Exit Sub
				Else
					ByRowDataStartRow = Int(CDbl(DRow.Text))
				End If
				If Not IsNumeric(DCol.Text) Or Int(CDbl(DCol.Text)) < 0 Then
					DCol.Text = Str(ByRowDataStartCol)
					If DCol.Visible Then
						DCol.Focus()
					End If
					Exit Sub
				Else
					ByRowDataStartCol = Int(CDbl(DCol.Text))
				End If
				
			End If
			
			If LayoutMode = 1 And Me.Visible Then
				
				If Not IsNumeric(HRow.Text) Or Int(CDbl(HRow.Text)) < 0 Then
					HRow.Text = Str(ByColHeaderStartRow)
					If HRow.Visible Then
						HRow.Focus()
					End If
					Exit Sub
				Else
					ByColHeaderStartRow = Int(CDbl(HRow.Text))
				End If
				If Not IsNumeric(HCol.Text) Or Int(CDbl(HCol.Text)) < 0 Then
					HCol.Text = Str(ByColHeaderStartCol)
					If HCol.Visible Then
						HCol.Focus()
					End If
					Exit Sub
				Else
					ByColHeaderStartCol = Int(CDbl(HCol.Text))
				End If
				If Not IsNumeric(DRow.Text) Or Int(CDbl(DRow.Text)) < 0 Then
					DRow.Text = Str(ByColDataStartRow)
					If DRow.Visible Then
						DRow.Focus()
					End If
					Exit Sub
				Else
					ByColDataStartRow = Int(CDbl(DRow.Text))
				End If
				If Not IsNumeric(DCol.Text) Or Int(CDbl(DCol.Text)) < 0 Then
					DCol.Text = Str(ByColDataStartCol)
					If DCol.Visible Then
						DCol.Focus()
					End If
					Exit Sub
				Else
					ByColDataStartCol = Int(CDbl(DCol.Text))
				End If
				
			End If
			
			CustomizeCommand.Enabled = True
			LayoutMode = 2
			ByRowOption.Checked = False
			ByColumnOption.Checked = False
			CustomOption.Checked = True
			
		End If
	End Sub
	
	''' <summary>
	''' Saves the current choices as the shared DEFAULT.P2X, without the output name; the program's
	''' own file is written only by Continue or SetPartName.
	''' </summary>
	Private Sub DefaultsCommand_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DefaultsCommand.Click
        SaveIniFile(Pcd2ExcelFullDafaultFile, True)	
	End Sub
	
	Private Sub FieldLabelCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FieldLabelCheck.CheckStateChanged
		
		' Label mode options require field labels; the all-field option also requires the second
		' label mode.
		LabelsOption(0).Enabled = (FieldLabelCheck.CheckState = System.Windows.Forms.CheckState.Checked)
        LabelsOption(1).Enabled = (FieldLabelCheck.CheckState = System.Windows.Forms.CheckState.Checked)
        AllFieldCheck.Enabled = (FieldLabelCheck.CheckState = System.Windows.Forms.CheckState.Checked) And LabelsOption(1).Checked
	End Sub
	
	Private Sub UseStatCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		
		' The trace field option is usable only when statistics are used.
		UseTraceFieldCheck.Enabled = (UseStatCheck.CheckState = System.Windows.Forms.CheckState.Checked)
		
    End Sub
	
    Private Sub LabelsOption_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles LabelsOption.CheckedChanged

        If eventSender.Checked Then
            Dim Index As Short = LabelsOption.GetIndex(eventSender)

            ' Recomputes the all-field option with the same rule as
            ' FieldLabelCheck_CheckStateChanged.
            AllFieldCheck.Enabled = (FieldLabelCheck.CheckState = System.Windows.Forms.CheckState.Checked) And LabelsOption(1).Checked

        End If
    End Sub

    Private Sub OptionAdd_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptionAdd.CheckedChanged

        ' The three overwrite options are kept exclusive by hand; unchecking the other two raises
        ' their handlers, which do nothing for an unchecked option. Append hides the file number.
        If eventSender.Checked Then

            OptionNO.Checked = False
            OptionYES.Checked = False
            OptionAdd.Checked = True
            FileNumberLabel.Visible = False
            FileNumberText.Visible = False

        End If
    End Sub
	
	Private Sub OptionNO_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptionNO.CheckedChanged
		
		' No-overwrite is the only mode that shows the next file number.
		If eventSender.Checked Then
			
			OptionNO.Checked = True
			OptionYES.Checked = False
			OptionAdd.Checked = False
			FileNumberLabel.Visible = True
			FileNumberText.Visible = True
			
		End If
		
	End Sub
	
	Private Sub OptionYES_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptionYES.CheckedChanged
		
		' Overwrite hides the file number.
		If eventSender.Checked Then
			
			OptionNO.Checked = False
			OptionYES.Checked = True
			OptionAdd.Checked = False
			FileNumberLabel.Visible = False
			FileNumberText.Visible = False
			
		End If
	End Sub
	
	''' <summary>
	''' Completes a bare name with the part program folder, e.g. "out.csv" becomes
	''' "C:\Parts\out.csv", then recomputes the next free number for the current output type; an
	''' empty box is left alone.
	''' </summary>
	Private Sub OutputFileNameText_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OutputFileNameText.Leave

        Dim Test As Object
        Dim R As Object

        If Not OutputFileNameText.Text.Length = 0 Then
			
			Test = InStrRev(OutputFileNameText.Text, "/")
			R = InStrRev(OutputFileNameText.Text, "\")
			If Test > R Then
				Test = Test
			Else
				Test = R
			End If
			If Test = 0 Then
				OutputFileNameText.Text = PartProgPath & OutputFileNameText.Text
			End If
			
			If bExcelFlag Then
				FileNumberText.Text = CreateNextFilenameNumber(OutputFileNameText.Text, "xls")
			Else
				FileNumberText.Text = CreateNextFilenameNumber(OutputFileNameText.Text, "csv")
			End If
			
		End If
		
	End Sub
	
	Private Sub PartProgramNameCheck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PartProgramNameCheck.CheckStateChanged
		
		' Both name length options follow the program name header check box.
		NameLenghtOption(0).Enabled = (PartProgramNameCheck.CheckState = System.Windows.Forms.CheckState.Checked)
        NameLenghtOption(1).Enabled = (PartProgramNameCheck.CheckState = System.Windows.Forms.CheckState.Checked)
    End Sub

End Class
