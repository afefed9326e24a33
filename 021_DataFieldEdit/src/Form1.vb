Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class Form1
    Inherits System.Windows.Forms.Form

    Private last_CommandTypeDescription As String
    Private last_DataType As String

    Private appl As Object
    Private part As Object
    Private cmds As Object
    Private cmd As Object
    Private dtypes As Object
    Private dtype As Object
    Private Str As String

    ''' <summary>
    ''' Passing vbNullString as the title matches any window of the class. The result is 0 when none
    ''' exists.
    ''' </summary>
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpWindowName As String) As Integer


    Private Function EstablishConnection() As Boolean

        Dim ClassName As String
        Dim hWnd As Integer

        EstablishConnection = False

        ClassName = "CytaVikIncPC-DMISWndClass"
        hWnd = FindWindow(ClassName, vbNullString)


        ' End terminates the process at once, without closing forms or running Dispose.
        If (hWnd = 0) Then
            MsgBox(My.Resources.str101, MsgBoxStyle.OkOnly, My.Resources.str102)
            End
        End If

        ' appl, part and cmds are kept after the first success. Later calls reuse them without
        ' checking the host again.
        If (appl Is Nothing) Then

            'Try to get the current active object
            appl = System.Runtime.InteropServices.Marshal.GetActiveObject("PCDLRN.Application")

            If (appl Is Nothing) Then

                Str = My.Resources.str101
                MsgBox(Str)
                Exit Function

            End If

        End If


        appl.Visible = True 'so the user can see what is happening

        If (part Is Nothing) Then

            'get the active part program object
            part = appl.ActivePartProgram

            If (part Is Nothing) Then

                Str = My.Resources.str102
                MsgBox(Str)
                Exit Function

            End If

        End If


        If (cmds Is Nothing) Then

            cmds = part.Commands

        End If


        If (cmds Is Nothing) Then
            Exit Function
        End If

        EstablishConnection = True

    End Function


    Private Sub EnableControls(ByRef b As Boolean)

        CommandTypesCombo.Enabled = b
        DataTypesCombo.Enabled = b
        UseChangeFrom.Enabled = b
        ChangeFromEdit.Enabled = b
        ChangeToText.Enabled = b
        VerifyCheck.Enabled = b
        Command1.Enabled = b

    End Sub


    ''' <summary>
    ''' Scrolls to the newest line. DoEvents repaints the log during long loops, which also lets
    ''' other handlers run before this returns.
    ''' </summary>
    Sub debugtext(ByRef Str As String)

        Output.Items.Add(Str)
        Output.TopIndex = Output.Items.Count - 1
        Application.DoEvents()

    End Sub


    ''' <summary>
    ''' Replaces every %1%, %2% and so on with the matching argument, in order. For example, "Set
    ''' %1% to %2%" with ("X", 5) gives "Set X to 5". Placeholders with no argument are left as they
    ''' are, and extra arguments are ignored. A null or %-free message is returned unchanged.
    ''' </summary>
    Function SubstString(ByRef msg As String, ByVal ParamArray args() As Object) As String

        ' Positions are Short, so messages longer than 32767 characters overflow.
        Dim i, pos As Short

        SubstString = msg
        If (msg Is Nothing) Or (InStr(1, SubstString, "%") = 0) Then Exit Function

        i = 1
        Dim item As Object

        For Each item In args

            Dim b As String
            b = "%" & i & "%"

            pos = 1
            Do
                pos = InStr(pos, SubstString, b)
                If pos > 0 Then
                    SubstString = VB.Left(SubstString, pos - 1) & item.ToString & Mid(SubstString, pos + Len(b))
                    pos = pos + Len(item.ToString)
                End If
            Loop While pos > 0

            i = i + 1

        Next

    End Function


    'this will change all fields that match action with the text in the Change To textbox
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click


        Dim msg, cmdtlist As String
        Dim dt As Short
        Dim ans As Short
        Dim FieldText As String

        cmdtlist = VB6.GetItemString(CommandTypesCombo, 0)
        msg = VB6.GetItemString(CommandTypesCombo, CommandTypesCombo.SelectedIndex)

        'get the type of data to check against
        dt = VB6.GetItemData(DataTypesCombo, DataTypesCombo.SelectedIndex)

        Dim uid1, uid2 As Integer, ft As Short
        ' Text1 must hold a whole number within Short range. A box that is no number is refused
        ' with a message; a number outside Short range makes the implicit conversion throw.
        ' Either way no command is touched.
        If Not IsNumeric(Text1.Text) Then
            Str = My.Resources.str118
            MsgBox(Str)
            Exit Sub
        End If
        ft = Text1.Text


        If EstablishConnection Then

            'loop through the whole list of commands
            'check for the type of command
            For Each cmd In cmds

                'check the name for the type of command
                If msg = cmdtlist Or cmd.TypeDescription = msg Then


                    ' how many type of data different variations of information
                    dtypes = cmd.DataTypes   'THIS KEEPS DATA TYPES FOR THAT TYPE OF COMMAND

                    dtype = dtypes.GetDataTypeInfo(dt)

                    ' Commands that return no info for the chosen data type are skipped.
                    If Not dtype Is Nothing Then

                        'change from data from this field, to this text
                        If (UseChangeFrom.CheckState = System.Windows.Forms.CheckState.Unchecked) Or (cmd.GetText(dt, ft) = ChangeFromEdit.Text) Then

                            cmd.GetUniqueID(uid1, uid2)


                            ' Defaults to Yes, so without verification every matching field is
                            ' changed.
                            ans = vbYes
                            If VerifyCheck.CheckState Then

                                Str = My.Resources.str103
                                ' Style 3 gives Yes, No and Cancel. The last argument fills %8%
                                ' with a line break.
                                ans = MsgBox(SubstString(Str, cmd.TypeDescription, cmd.ID, uid1, uid2, dtype.Description, cmd.GetText(dt, ft), ChangeToText.Text, vbCrLf), 3)

                            End If
                            ' Cancel stops the whole run. Changes already made stay in place, and
                            ' the completion line is not logged.
                            If ans = vbCancel Then

                                Str = My.Resources.str104
                                debugtext(Str)
                                Exit Sub

                            ElseIf ans = vbYes Then

                                ' The old text is read before PutText so the log can show both
                                ' values.
                                FieldText = cmd.GetText(dt, ft)

                                cmd.PutText(ChangeToText.Text, dt, ft)

                                Str = My.Resources.str105
                                debugtext(SubstString(Str, cmd.TypeDescription, cmd.ID, uid1, uid2, dtype.Description, FieldText, ChangeToText.Text))

                                cmd.ReDraw()

                            ElseIf ans = vbNo Then

                                Str = "Skipped %1% %2% with UID = (%3%, %4%) %5%"
                                Str = My.Resources.str106
                                debugtext(SubstString(Str, cmd.TypeDescription, cmd.ID, uid1, uid2, dtype.Description))

                            End If

                        End If

                    End If

                End If

            Next cmd

        End If

        debugtext(My.Resources.str107)

    End Sub


    Private Sub CommandTypesCombo_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandTypesCombo.SelectedIndexChanged

        Dim n As Short
        Dim Idx As Short
        Dim desc As String


        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Rebuilding the list and restoring SelectedIndex below raises this event again. The
        ' description is unchanged by then, so the nested call does nothing.
        If last_CommandTypeDescription <> VB6.GetItemString(CommandTypesCombo, CommandTypesCombo.SelectedIndex) Then

            ' The index is saved before the list is cleared and is restored after the rebuild,
            ' which again starts with the "All" entry at index 0.
            Idx = CommandTypesCombo.SelectedIndex

            last_CommandTypeDescription = VB6.GetItemString(CommandTypesCombo, CommandTypesCombo.SelectedIndex)

            If EstablishConnection Then

                'If the description is the first "All Fields" then only the other data type descriptions are added
                'which change as the command field changes
                If last_CommandTypeDescription = VB6.GetItemString(CommandTypesCombo, 0) Then

                    'Fill the comboboxes + also when we change a comboboxe selection
                    'update the other comboboxes
                    CommandTypesCombo.Items.Clear() 'clear the combobox
                    DataTypesCombo.Items.Clear()
                    'add and item for "All Fields"
                    Str = My.Resources.str108
                    CommandTypesCombo.Items.Add(Str)

                    ' Item data 0 marks the "All" entry.
                    VB6.SetItemData(CommandTypesCombo, 0, 0)

                    ' COMMAND POINTER  'GO THROUGH THE PROGRAM AND FIND ALL COMMANDS
                    ' USE THIS UNTIL END OF BLOCK 
                    For Each cmd In cmds

                        ' Type of Commands 
                        Dim strr As String
                        strr = cmd.TypeDescription
                        n = CommandTypesCombo.Items.Add(strr) 'add to command combo box
                        VB6.SetItemData(CommandTypesCombo, n, cmd.Type) ' ITEM DATA IS A NUMBER  'GETS ASSOCIATED WITH COMBOBOX

                        ' remove duplicates
                        If VB6.GetItemString(CommandTypesCombo, n - 1) = strr Or VB6.GetItemString(CommandTypesCombo, n + 1) = strr Then
                            'Duplicate -- remove it
                            CommandTypesCombo.Items.RemoveAt(n)


                        Else

                            ' how many type of data different variations of information
                            dtypes = cmd.DataTypes  'THIS KEEPS DATA TYPES FOR THAT TYPE OF COMMAND

                            For Each dtype In dtypes


                                strr = dtype.Description
                                n = DataTypesCombo.Items.Add(strr) 'add to combob  
                                VB6.SetItemData(DataTypesCombo, n, dtype.Value)


                                ' remove duplicates
                                If VB6.GetItemString(DataTypesCombo, n - 1) = strr Or VB6.GetItemString(DataTypesCombo, n + 1) = strr Then
                                    'Duplicate -- remove it
                                    DataTypesCombo.Items.RemoveAt(n)

                                End If

                            Next dtype

                        End If

                    Next cmd

                    CommandTypesCombo.SelectedIndex = Idx

                Else  'IF YOU DON'T CLICK ON ALL FIELDS ONLY READ IN THE FIELDS IT NEEDS   


                    ' Only the first command of the selected type is read, so its data types stand
                    ' for all commands of that type.
                    DataTypesCombo.Items.Clear()

                    'this will loop through until it finds the selected item and then stop
                    For Each cmd In cmds

                        'when you find the selected item, get out of this loop

                        ' Type of Commands 
                        If cmd.TypeDescription = last_CommandTypeDescription Then
                            ' IN COMMAND POINTER CMD FIND CORRECT COMMAND
                            ' how many type of data different variations of this one command are there 
                            dtypes = cmd.DataTypes   'THIS KEEPS DATA TYPES FOR THAT TYPE OF COMMAND

                            For Each dtype In dtypes

                                ' COMMAND POINTER  DTYPE FIND DATA TYPES 
                                desc = dtype.Description
                                n = DataTypesCombo.Items.Add(desc) 'add to combobox
                                VB6.SetItemData(DataTypesCombo, n, dtype.Value)

                                ' remove duplicates
                                If VB6.GetItemString(DataTypesCombo, n - 1) = desc Or VB6.GetItemString(DataTypesCombo, n + 1) = desc Then
                                    'Duplicate -- remove it
                                    DataTypesCombo.Items.RemoveAt(n)

                                End If

                            Next dtype

                            Exit For

                        End If

                    Next cmd

                End If  'if not ALL field

                If DataTypesCombo.Items.Count > 0 Then
                    DataTypesCombo.SelectedIndex = 0
                End If

                Dim i As Short

                ' datatype combo box select Special Character after a command is selected and you went into All Field
                For i = 0 To DataTypesCombo.Items.Count - 1
                    If VB6.GetItemString(DataTypesCombo, i) = last_DataType Then
                        DataTypesCombo.SelectedIndex = i
                        Exit For
                    End If
                Next i

            End If

        End If


        ' The log is cleared each time the command type changes.
        Output.Items.Clear()
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub


    Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        'set some variables to empty or not
        last_CommandTypeDescription = ""
        last_DataType = CStr(-2)

        CommandTypesCombo.Items.Clear()
        DataTypesCombo.Items.Clear()
        UseChangeFrom.CheckState = System.Windows.Forms.CheckState.Unchecked
        ChangeFromEdit.Text = ""
        ChangeToText.Text = ""
        VerifyCheck.CheckState = System.Windows.Forms.CheckState.Unchecked

        EnableControls(False)


        'TRY TO FIND DMIS
        If EstablishConnection Then

            'FILL THE CMD BOX FIRST WITH ALL COMMANDS IN THE PROGRAM   USING INTERACTIVE MODE
            Str = My.Resources.str119
            debugtext(Str)

            'Fill the comboboxes + also when we change a comboboxe selection
            'update the other comboboxes
            CommandTypesCombo.Items.Clear() 'clear the combobox
            'add and item for "All Fields'
            Str = My.Resources.str108
            'Fill the comboboxes add Item to CommandTypesCombo, 
            CommandTypesCombo.Items.Add(Str)

            ' add and associate item data 0 to 0 position
            VB6.SetItemData(CommandTypesCombo, 0, 0)

            'All GUI text
            Me.Text = My.Resources.str109

            Label1.Text = My.Resources.str110

            Label2.Text = My.Resources.str111

            Label3.Text = My.Resources.str115


            Label4.Text = My.Resources.str112

            Frame1.Text = My.Resources.str113


            UseChangeFrom.Text = My.Resources.str114


            VerifyCheck.Text = My.Resources.str116


            Command1.Text = My.Resources.str117

            'GO THROUGH THE PROGRAM AND FIND ALL COMMANDS

            ' USE THIS UNTIL END OF BLOCK 


            'LOOP THROUGH COMMANDS AND GET TYPE OF BLOCK NAME
            cmds = part.Commands
            For Each cmd In cmds

                ' Type of Commands 
                Dim n As Short
                Dim desc As String
                desc = cmd.TypeDescription


                n = CommandTypesCombo.Items.Add(desc)
                VB6.SetItemData(CommandTypesCombo, n, cmd.Type)


                ' remove duplicates
                If VB6.GetItemString(CommandTypesCombo, n - 1) = desc Or VB6.GetItemString(CommandTypesCombo, n + 1) = desc Then
                    'Duplicate -- remove it
                    CommandTypesCombo.Items.RemoveAt(n)

                End If

            Next cmd

            If CommandTypesCombo.Items.Count > 0 Then
                ' Selecting index 0 raises SelectedIndexChanged. Because
                ' last_CommandTypeDescription is still empty, that handler rebuilds both combo
                ' boxes with the full lists.
                CommandTypesCombo.SelectedIndex = 0
            End If

            Output.Items.Clear()

        End If

        EnableControls(True)
        Output.Items.Clear()

    End Sub

    Private Sub UseChangeFrom_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles UseChangeFrom.CheckStateChanged

        ' Checked and Indeterminate both convert to True.
        ChangeFromEdit.Enabled = UseChangeFrom.CheckState


        If UseChangeFrom.CheckState Then

            ChangeFromEdit.BackColor = System.Drawing.SystemColors.Window

        Else

            ChangeFromEdit.BackColor = System.Drawing.SystemColors.InactiveCaptionText

        End If

    End Sub
End Class
