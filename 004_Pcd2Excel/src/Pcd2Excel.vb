' Attaches to a running measurement host through the PCDLRN automation library, lets the user
' confirm or adjust options, then snapshots the commands of the active part program for export.
' Main checks that the host window exists, gets the application and active part program, and loads
' localized strings through InitResString. In interactive mode it then runs StartForm and, if
' chosen, MainForm before showing a ProgressForm. GetExecMode reads a side file beside the program
' to choose between all commands and executed commands, and the loop fills the shared LocalCmds
' array and TotalCnt before ProgressForm.Export is called. PartProgName and FullPartProgName are
' shared by Main and GetExecMode, which overwrites them in upper case, and MyLoadResString returns
' only what InitResString stored.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Module Pcd2Excel

    Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpWindowName As String) As Integer
    Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Declare Function GetPrivateProfileInt Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
    Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal AppName As String, ByVal KeyName As String, ByVal keydefault As String, ByVal filename As String) As Boolean
    ''' <summary>
    ''' Set in Main from the command line. It is True only when the argument is exactly "A", which
    ''' skips both dialogs and goes straight to the progress form.
    ''' </summary>
    Public bBatchExecution As Boolean

    Private MyForm As MainForm
    Private MyProgressForm As ProgressForm
    Private MyStartForm As StartForm

    ''' <summary>
    ''' Host automation objects. Main sets them to Nothing before each End it reaches.
    ''' </summary>
    Private DmisApp As PCDLRN.Application
    Private DmisPart As PCDLRN.PartProgram
    Private DmisParts As PCDLRN.PartPrograms

    Private bIsQuickStart As Boolean
    ''' <summary>
    ''' Hold the active program's name and full path as read in Main. GetExecMode later replaces
    ''' both with upper-case copies.
    ''' </summary>
    Private PartProgName As String
    Private FullPartProgName As String

    Private Const Show_Modeless As Short = 0
    Private Const Show_Modal As Short = 1

    ''' <summary>
    ''' Number of commands to snapshot into LocalCmds, taken from the chosen collection's Count
    ''' before the loop.
    ''' </summary>
    Public TotalCnt As Short
    ''' <summary>
    ''' One entry per command, indexed from 0 while the host collection is indexed from 1. ReDim
    ''' gives TotalCnt + 1 slots, so the last slot stays empty.
    ''' </summary>
    Public LocalCmds() As CMD_BUFFER

    ''' <summary>
    ''' 0 means every command of the program is read; any other value from the side file means only
    ''' executed commands are read.
    ''' </summary>
    Private ExportOrExecutionMode As Short

    ''' <summary>
    ''' Per-command snapshot taken in Main. cmd and Count are filled only when
    ''' ProgressForm.IsHandledDimension accepts the index, so for other entries cmd stays Nothing
    ''' and Count stays 0.
    ''' </summary>
    Public Structure CMD_BUFFER
        Dim cmd As PCDLRN.Command
        Dim IsDimension As Boolean
        Dim Type As PCDLRN.OBTYPE
        Dim Count As Integer

        Dim IsStatistic As Boolean
        ''' <summary>
        ''' Meaningful only when IsStatistic is True; otherwise it keeps the enum's default.
        ''' </summary>
        Dim StatCmd_StatMode As PCDLRN.ENUM_PCD_STAT_TYPES

        Dim IsTraceField As Boolean
    End Structure

    ''' <summary>
    ''' Indexed directly by resource id, from 0 to 325. Only the ids loaded by InitResString hold
    ''' text; all others stay Nothing.
    ''' </summary>
    Dim MyStrings(325) As String

    ''' <summary>
    ''' Returns -1 when Dir finds a match for filename and 0 when it finds none or raises an error.
    ''' Dir also accepts wildcards, so a pattern counts as existing if any file matches it.
    ''' </summary>
    Function File_Exists(ByRef filename As String) As Short
        On Error Resume Next
        File_Exists = CType(Len(Dir(filename)), Short)
        ' Or works bitwise on Short values here: a nonzero error number, or the comparison being
        ' True (converted to -1), makes the condition true.
        If Err().Number Or CType(File_Exists = 0, Short) Then
            File_Exists = 0
        Else
            File_Exists = -1
        End If
    End Function


    ''' <summary>
    ''' Builds a file name that follows the numbered files already on disk. Example: for
    ''' "C:\out\rep.xls", with "rep.xls" and "rep3.xls" present, the highest suffix is 3, so the
    ''' result is "C:\out\rep4.xls". With no match the name comes back as "C:\out\rep.xls". defExt
    ''' is used only when Name has no dot.
    ''' </summary>
    Function CreateNextFilename(ByRef Name As String, ByRef defExt As String) As String

        Dim s1, name1, Prefix, pprefix As String
        Dim s2 As String
        Dim pExt As Object
        Dim Path As String
        Dim pi, pos, pi1, pi2, bs1, pv As Short

        CreateNextFilename = ""

        pi = InStrRev(Name, ".")
        If pi > 0 Then
            pExt = Mid(Name, pi + 1)
            Prefix = Left(Name, pi - 1)
        Else
            pExt = defExt
            Prefix = Name
        End If
        ' Wildcard pattern such as "C:\out\rep*.xls". Dir returns bare file names without the
        ' folder.
        name1 = Prefix & ("*." + pExt)
        pi1 = InStrRev(Name, "/")
        pi2 = InStrRev(Name, "\")
        ' Takes whichever separator comes last, so both slash styles split off the folder.
        If pi1 > pi2 Then
            pos = pi1
        Else
            pos = pi2
        End If

        If pos > 0 Then
            Path = Left(Name, pos - 1)
            pprefix = Mid(Prefix, pos + 1)
        Else
            pprefix = Prefix
        End If

        pv = -1
        s1 = Dir(name1)
        Do While s1 <> ""
            ' Strips the prefix, leaving the suffix plus extension, for example "3.xls", or ".xls"
            ' for the unnumbered file.
            s2 = Mid(s1, Len(pprefix) + 1)
            pi = InStrRev(s2, ".")
            ' A dot at position 1 means there is no suffix, so the bare name counts as number 0
            ' and the next file becomes number 1.
            If pi > 1 Then
                s2 = Left(s2, pi - 1)
                bs1 = -1
                ' A non-numeric suffix, such as "a" from "repa.xls", raises an error that is
                ' skipped. bs1 then stays at -1, so it cannot raise pv.
                On Error Resume Next
                bs1 = Int(CDbl(s2))
                On Error GoTo 0

                If bs1 > pv Then pv = bs1
            Else
                If pv < 0 Then pv = 0
            End If
            s1 = Dir()
        Loop
        If pv <> -1 Then
            ' Rebuilds the path with a backslash, whichever separator the input used.
            s2 = If(pos > 0, Path & "\", "") & pprefix & VB6.Format(pv + 1) & ("." + pExt)
        Else
            s2 = If(pos > 0, Path & "\", "") & pprefix & ("." + pExt)
        End If
        CreateNextFilename = s2

    End Function

    ''' <summary>
    ''' Looks for a ".P2X" file beside the part program and returns its [OUTPUTFILE] EXPORT MODE
    ''' integer, or 0 when the file or key is absent. Example: "C:\prg\PART1.PRG" leads to
    ''' "C:\prg\PART1.P2X". Both names must contain ".PRG" in some case; otherwise InStrRev gives 0
    ''' and Left receives -1, which throws. As a side effect, PartProgName and FullPartProgName are
    ''' overwritten with upper-case values.
    ''' </summary>
    Function GetExecMode(ByRef FullName As String, ByRef Name As String, ByRef PcdmisPath As String) As Short

        Dim pi As Object
        Dim pstr As Object
        Dim pstr2 As Object
        Dim pname As Object
        Dim szPartName As Object

        GetExecMode = 0
        PartProgName = UCase(Name)
        FullPartProgName = UCase(FullName)
        pi = InStrRev(FullPartProgName, PartProgName) - 1
        pname = Left(FullName, pi)
        pstr = FullName

        pi = InStrRev(FullPartProgName, ".PRG") - 1
        pstr2 = Left(FullName, pi) + ".P2X"

        pi = InStrRev(PartProgName, ".PRG") - 1
        szPartName = Left(PartProgName, pi) + ".P2X"
        ' Dir returns just the file name when the file exists and "" otherwise. Comparing in lower
        ' case against the expected name therefore confirms the file is there, regardless of case.
        If Dir(pstr2, FileAttribute.Normal).ToLower = szPartName.ToLower Then
            GetExecMode = GetPrivateProfileInt("OUTPUTFILE", "EXPORT MODE", 0, pstr2)
        End If
    End Function
    ''' <summary>
    ''' Runs once per launch and finishes with End, which ends the process. Each early exit shown
    ''' below releases the host objects or shows a message first.
    ''' </summary>
    Sub Main()

        Dim DmisCmd As PCDLRN.Command
        Dim i As Short
        Dim Res As Object
        Dim [myClass] As String
        Dim fwind As Integer
        Dim cmds As Object

        Dim StartRes As Short

        Dim CmdString As String

        CmdString = Command()
        If CmdString = "A" Then
            bBatchExecution = True
        Else
            bBatchExecution = False
        End If

        bIsQuickStart = False

        ' Class name of the host's main window. If no such window exists, the message is shown and
        ' the process ends before any COM call is made.
        [myClass] = "CytaVikIncPC-DMISWndClass"
        fwind = FindWindow([myClass], vbNullString)
        If fwind = 0 Then
            ' Reads ResourceManager directly because InitResString has not filled MyStrings yet at
            ' this point.
            MsgBox(My.Resources.ResourceManager.GetString("str" & (137)), MsgBoxStyle.OkOnly, My.Resources.ResourceManager.GetString("str" & (136)))
            End
        End If

        ' An empty path with a class name attaches to an instance that is already running, instead
        ' of opening a file.
        DmisApp = GetObject("", "PCDLRN.Application")

        If DmisApp Is Nothing Then
            MsgBox(My.Resources.ResourceManager.GetString("str" & (137)), MsgBoxStyle.OkOnly, My.Resources.ResourceManager.GetString("str" & (136)))
            End
        End If

        If Not DmisApp.Visible Then
            DmisApp.Visible = True
        End If
        DmisPart = DmisApp.ActivePartProgram
        If DmisPart Is Nothing Then

            DmisApp = Nothing
            MsgBox(My.Resources.ResourceManager.GetString("str" & (149)), MsgBoxStyle.OkOnly, My.Resources.ResourceManager.GetString("str" & (136)))
            End
        End If

        PartProgName = DmisPart.Name
        FullPartProgName = DmisPart.FullName

        cmds = DmisPart.Commands
        ' The last command serves only as a handle for SolveExpression in InitResString. For a
        ' program whose LastCommand is Nothing, the host-supplied strings are skipped.
        DmisCmd = cmds.LastCommand
        InitResString(DmisCmd)
        If Not bBatchExecution Then
            MyStartForm = New StartForm
            ' Shown first: its Load event sets the captions that SetExportParam completes.
            MyStartForm.Show()
            MyStartForm.SetExportParam(FullPartProgName, PartProgName)
            StartRes = MyStartForm.Execute
            MyStartForm = Nothing
            ' 3 opens MainForm, 1 ends the program, and any other result falls through to the
            ' export step.
            Select Case StartRes
                Case 3
                    MyForm = New MainForm
                    MyForm.SetPartName(FullPartProgName, PartProgName, DmisApp.Path)
                    MyForm.Show()
                    ' MainForm.Execute returning False ends the process without exporting.
                    If Not MyForm.Execute Then
                        DmisPart = Nothing
                        DmisApp = Nothing
                        End
                    End If
                    MyForm = Nothing
                Case 1
                    DmisPart = Nothing
                    DmisApp = Nothing
                    End
            End Select
        End If
        MyProgressForm = New ProgressForm
        MyProgressForm.Show()
        ' Called before GetExecMode, so the form receives the names in their original case;
        ' GetExecMode upper-cases the module fields afterwards.
        MyProgressForm.SetExportParam(FullPartProgName, PartProgName, DmisApp.Path, bBatchExecution)

        ExportOrExecutionMode = GetExecMode(DmisPart.FullName, DmisPart.Name, DmisApp.Path)
        If ExportOrExecutionMode = 0 Then
            cmds = DmisPart.Commands
        Else
            cmds = DmisPart.ExecutedCommands
        End If
        TotalCnt = cmds.Count
        ' i is still 0 here, so the bar's minimum is 0.
        MyProgressForm.ExportProgressBar.Minimum = i
        ' For an empty collection, Maximum is left unchanged, the loop body never runs, and Export
        ' is still called.
        If TotalCnt > 0 Then
            MyProgressForm.ExportProgressBar.Maximum = TotalCnt
        End If

        MyProgressForm.StatusText.Text = MyLoadResString(222)
        ReDim LocalCmds(TotalCnt)
        For i = 0 To TotalCnt - 1
            ' Lets the progress form process clicks, so its cancel flag can be set while the loop
            ' runs.
            System.Windows.Forms.Application.DoEvents()
            MyProgressForm.ExportProgressBar.Value = i
            ' Cancelling jumps past Export, so the export is skipped and only the cleanup below
            ' runs.
            If MyProgressForm.bProgressCancelFlag Then
                GoTo Leave
            End If

            ' Host collections are 1-based, while LocalCmds is 0-based.
            DmisCmd = cmds.Item(i + 1)

            LocalCmds(i).IsDimension = DmisCmd.IsDimension
            LocalCmds(i).Type = DmisCmd.Type

            ' Only commands the progress form accepts keep their object reference and Count; for
            ' the others only the flags and type are cached.
            If MyProgressForm.IsHandledDimension(i) Then
                LocalCmds(i).cmd = DmisCmd
                LocalCmds(i).Count = DmisCmd.Count
            End If

            LocalCmds(i).IsStatistic = DmisCmd.IsStatistic
            If LocalCmds(i).IsStatistic Then
                LocalCmds(i).StatCmd_StatMode = DmisCmd.StatisticCommand.StatMode
            End If

            LocalCmds(i).IsTraceField = DmisCmd.IsTraceField


            ' Releases the local reference on each pass; an accepted command is still referenced
            ' from LocalCmds(i).cmd.
            DmisCmd = Nothing
        Next

        ' Reached only when the loop completes without a cancel.
        Res = MyProgressForm.Export(DmisPart)

Leave:

        MyProgressForm.Hide()
        MyProgressForm = Nothing

        DmisPart = Nothing


        DmisApp = Nothing
        End

    End Sub

    ''' <summary>
    ''' Copies the resource string "str" plus id into MyStrings at the same index, so
    ''' MyLoadResString(id) returns that resource's text. It must run before any MyLoadResString
    ''' call, and Main calls it right after finding the part program. cmd is the program's last
    ''' command and is used to ask the host for its own localized texts.
    ''' </summary>
    Sub InitResString(ByRef cmd As Object)
        MyStrings(101) = My.Resources.ResourceManager.GetString("str" & (101))
        MyStrings(102) = My.Resources.ResourceManager.GetString("str" & (102))
        MyStrings(103) = My.Resources.ResourceManager.GetString("str" & (103))
        MyStrings(104) = My.Resources.ResourceManager.GetString("str" & (104))
        MyStrings(105) = My.Resources.ResourceManager.GetString("str" & (105))
        MyStrings(106) = My.Resources.ResourceManager.GetString("str" & (106))
        MyStrings(107) = My.Resources.ResourceManager.GetString("str" & (107))
        MyStrings(108) = My.Resources.ResourceManager.GetString("str" & (108))
        MyStrings(109) = My.Resources.ResourceManager.GetString("str" & (109))
        MyStrings(110) = My.Resources.ResourceManager.GetString("str" & (110))
        MyStrings(111) = My.Resources.ResourceManager.GetString("str" & (111))
        MyStrings(112) = My.Resources.ResourceManager.GetString("str" & (112))
        MyStrings(113) = My.Resources.ResourceManager.GetString("str" & (113))
        MyStrings(114) = My.Resources.ResourceManager.GetString("str" & (114))
        MyStrings(115) = My.Resources.ResourceManager.GetString("str" & (115))
        MyStrings(116) = My.Resources.ResourceManager.GetString("str" & (116))
        MyStrings(117) = My.Resources.ResourceManager.GetString("str" & (117))
        MyStrings(118) = My.Resources.ResourceManager.GetString("str" & (118))
        MyStrings(119) = My.Resources.ResourceManager.GetString("str" & (119))
        MyStrings(120) = My.Resources.ResourceManager.GetString("str" & (120))
        MyStrings(121) = My.Resources.ResourceManager.GetString("str" & (121))
        MyStrings(122) = My.Resources.ResourceManager.GetString("str" & (122))
        MyStrings(123) = My.Resources.ResourceManager.GetString("str" & (123))
        MyStrings(124) = My.Resources.ResourceManager.GetString("str" & (124))
        MyStrings(125) = My.Resources.ResourceManager.GetString("str" & (125))
        MyStrings(126) = My.Resources.ResourceManager.GetString("str" & (126))
        MyStrings(127) = My.Resources.ResourceManager.GetString("str" & (127))
        MyStrings(128) = My.Resources.ResourceManager.GetString("str" & (128))
        MyStrings(129) = My.Resources.ResourceManager.GetString("str" & (129))
        MyStrings(130) = My.Resources.ResourceManager.GetString("str" & (130))
        MyStrings(131) = My.Resources.ResourceManager.GetString("str" & (131))
        MyStrings(132) = My.Resources.ResourceManager.GetString("str" & (132))
        MyStrings(133) = My.Resources.ResourceManager.GetString("str" & (133))
        MyStrings(134) = My.Resources.ResourceManager.GetString("str" & (134))
        MyStrings(135) = My.Resources.ResourceManager.GetString("str" & (135))
        MyStrings(136) = My.Resources.ResourceManager.GetString("str" & (136))
        MyStrings(137) = My.Resources.ResourceManager.GetString("str" & (137))
        MyStrings(138) = My.Resources.ResourceManager.GetString("str" & (138))
        MyStrings(139) = My.Resources.ResourceManager.GetString("str" & (139))
        MyStrings(140) = My.Resources.ResourceManager.GetString("str" & (140))
        MyStrings(141) = My.Resources.ResourceManager.GetString("str" & (141))
        MyStrings(142) = My.Resources.ResourceManager.GetString("str" & (142))
        MyStrings(143) = My.Resources.ResourceManager.GetString("str" & (143))
        MyStrings(144) = My.Resources.ResourceManager.GetString("str" & (144))
        MyStrings(145) = My.Resources.ResourceManager.GetString("str" & (145))
        MyStrings(146) = My.Resources.ResourceManager.GetString("str" & (146))
        MyStrings(147) = My.Resources.ResourceManager.GetString("str" & (147))
        MyStrings(148) = My.Resources.ResourceManager.GetString("str" & (148))
        MyStrings(149) = My.Resources.ResourceManager.GetString("str" & (149))
        MyStrings(150) = My.Resources.ResourceManager.GetString("str" & (150))
        MyStrings(151) = My.Resources.ResourceManager.GetString("str" & (151))
        MyStrings(152) = My.Resources.ResourceManager.GetString("str" & (152))
        MyStrings(153) = My.Resources.ResourceManager.GetString("str" & (153))
        MyStrings(154) = My.Resources.ResourceManager.GetString("str" & (154))
        MyStrings(155) = My.Resources.ResourceManager.GetString("str" & (155))
        MyStrings(156) = My.Resources.ResourceManager.GetString("str" & (156))
        MyStrings(157) = My.Resources.ResourceManager.GetString("str" & (157))

        MyStrings(200) = My.Resources.ResourceManager.GetString("str" & (200))
        MyStrings(201) = My.Resources.ResourceManager.GetString("str" & (201))
        MyStrings(202) = My.Resources.ResourceManager.GetString("str" & (202))
        MyStrings(203) = My.Resources.ResourceManager.GetString("str" & (203))
        MyStrings(204) = My.Resources.ResourceManager.GetString("str" & (204))
        MyStrings(205) = My.Resources.ResourceManager.GetString("str" & (205))
        MyStrings(206) = My.Resources.ResourceManager.GetString("str" & (206))
        MyStrings(207) = My.Resources.ResourceManager.GetString("str" & (207))
        MyStrings(208) = My.Resources.ResourceManager.GetString("str" & (208))
        MyStrings(209) = My.Resources.ResourceManager.GetString("str" & (209))
        MyStrings(210) = My.Resources.ResourceManager.GetString("str" & (210))
        MyStrings(211) = My.Resources.ResourceManager.GetString("str" & (211))
        MyStrings(212) = My.Resources.ResourceManager.GetString("str" & (212))
        MyStrings(213) = My.Resources.ResourceManager.GetString("str" & (213))
        MyStrings(214) = My.Resources.ResourceManager.GetString("str" & (214))
        MyStrings(215) = My.Resources.ResourceManager.GetString("str" & (215))
        MyStrings(216) = My.Resources.ResourceManager.GetString("str" & (216))
        MyStrings(217) = My.Resources.ResourceManager.GetString("str" & (217))
        MyStrings(218) = My.Resources.ResourceManager.GetString("str" & (218))
        MyStrings(219) = My.Resources.ResourceManager.GetString("str" & (219))
        MyStrings(220) = My.Resources.ResourceManager.GetString("str" & (220))
        MyStrings(221) = My.Resources.ResourceManager.GetString("str" & (221))
        MyStrings(222) = My.Resources.ResourceManager.GetString("str" & (222))
        MyStrings(223) = My.Resources.ResourceManager.GetString("str" & (223))
        MyStrings(224) = My.Resources.ResourceManager.GetString("str" & (224))
        MyStrings(225) = My.Resources.ResourceManager.GetString("str" & (225))
        MyStrings(226) = My.Resources.ResourceManager.GetString("str" & (226))
        MyStrings(227) = My.Resources.ResourceManager.GetString("str" & (227))
        MyStrings(228) = My.Resources.ResourceManager.GetString("str" & (228))

        MyStrings(300) = My.Resources.ResourceManager.GetString("str" & (300))
        MyStrings(301) = My.Resources.ResourceManager.GetString("str" & (301))
        MyStrings(302) = My.Resources.ResourceManager.GetString("str" & (302))
        MyStrings(303) = My.Resources.ResourceManager.GetString("str" & (303))
        MyStrings(304) = My.Resources.ResourceManager.GetString("str" & (304))
        MyStrings(305) = My.Resources.ResourceManager.GetString("str" & (305))
        MyStrings(306) = My.Resources.ResourceManager.GetString("str" & (306))
        MyStrings(307) = My.Resources.ResourceManager.GetString("str" & (307))
        MyStrings(308) = My.Resources.ResourceManager.GetString("str" & (308))
        MyStrings(309) = My.Resources.ResourceManager.GetString("str" & (309))
        MyStrings(310) = My.Resources.ResourceManager.GetString("str" & (310))
        MyStrings(311) = My.Resources.ResourceManager.GetString("str" & (311))
        MyStrings(312) = My.Resources.ResourceManager.GetString("str" & (312))
        MyStrings(313) = My.Resources.ResourceManager.GetString("str" & (313))
        MyStrings(314) = My.Resources.ResourceManager.GetString("str" & (314))

        ' Ids 158 to 161 may be missing from the resources. A missing entry yields Nothing or an
        ' error, and either way the slot compares equal to "" in Visual Basic, so the English text
        ' is used instead.
        On Error Resume Next
        MyStrings(158) = My.Resources.ResourceManager.GetString("str" & (158))
        If MyStrings(158) = "" Then
            MyStrings(158) = "Error encountered creating Excel.Application or Microsoft Excel does not exist."
        End If

        MyStrings(159) = My.Resources.ResourceManager.GetString("str" & (159))
        If MyStrings(159) = "" Then
            MyStrings(159) = "Please retry or install Microsoft Excel!"
        End If

        MyStrings(160) = My.Resources.ResourceManager.GetString("str" & (160))
        If MyStrings(160) = "" Then
            MyStrings(160) = "Ignore FCFs"
        End If

        MyStrings(161) = My.Resources.ResourceManager.GetString("str" & (161))
        If MyStrings(161) = "" Then
            MyStrings(161) = "Do not include FCF dimension fields in the output."
        End If
        On Error GoTo 0

        ' Slots 315 to 325 come from the host's language settings, evaluated through the command's
        ' expression solver. When cmd is Nothing, they stay Nothing.
        If cmd IsNot Nothing Then
            MyStrings(315) = cmd.SolveExpression("GetSetting(""LangStr(173)"")").StringValue
            MyStrings(316) = cmd.SolveExpression("GetSetting(""LangStr(4478)"")").StringValue
            MyStrings(317) = cmd.SolveExpression("GetSetting(""LangStr(4484)"")").StringValue
            MyStrings(318) = cmd.SolveExpression("GetSetting(""LangStr(4485)"")").StringValue
            MyStrings(319) = cmd.SolveExpression("GetSetting(""LangStr(4486)"")").StringValue
            MyStrings(320) = cmd.SolveExpression("GetSetting(""LangStr(4487)"")").StringValue
            MyStrings(321) = cmd.SolveExpression("GetSetting(""LangStr(4488)"")").StringValue
            MyStrings(322) = cmd.SolveExpression("GetSetting(""LangStr(4489)"")").StringValue
            MyStrings(323) = cmd.SolveExpression("GetSetting(""LangStr(4490)"")").StringValue

            MyStrings(324) = cmd.SolveExpression("GetSetting(""LangStr(-248)"")").StringValue
            MyStrings(325) = cmd.SolveExpression("GetSetting(""LangStr(4477)"")").StringValue

        End If

    End Sub

    ''' <summary>
    ''' Plain lookup with no fallback: an id that was not loaded returns Nothing, and an id above
    ''' 325 or below 0 throws IndexOutOfRangeException.
    ''' </summary>
    Function MyLoadResString(ByVal StrId As Integer) As String

        MyLoadResString = MyStrings(StrId)

    End Function


End Module
