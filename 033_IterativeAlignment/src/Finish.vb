''' <summary>
''' Final page of a wizard that turns the earlier pages' choices into an iterative alignment in the
''' part program. On Finish it adds a start-alignment command and an iterative-alignment command to
''' Step1's command collection. It copies Step2's option checkboxes onto the iterative command, then
''' reads either the 3D feature pages (Step33D, Step43D, Step53D) or the point pages (Step3Point,
''' Step4Point, Step5Point), depending on Step1's 3D option. Selected features become the level,
''' rotate and origin lists, and their summed theoretical vectors pick an axis wherever the user
''' named none. It then closes the block with an end-alignment command, calculates matrices and ends
''' the application.
''' </summary>
Friend Class Finish
    Inherits System.Windows.Forms.Form
#Region "Form Events"

    ''' <summary>
    ''' Pressing Enter acts like clicking Finish; the key is turned into its character code so it
    ''' can be compared with Keys.Return (13).
    ''' </summary>
    Private Sub Finish_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = System.Windows.Forms.Keys.Return Then
            Call m_FinishBtn_Click(m_FinishBtn, New System.EventArgs())
        End If
        ' KeyAscii is not changed between reading and writing it back, so the same character is
        ' returned; a code of 0 would be marked handled so the form swallows it.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The icon and every caption are taken from project resources each time the form loads.
    ''' </summary>
    Private Sub Finish_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.ico101
        Me.Text = My.Resources.str103
        m_HelpMsg.Text = My.Resources.str107
        m_PrevBtn.Text = My.Resources.str104
        m_FinishBtn.Text = My.Resources.str105
        m_CancelBtn.Text = My.Resources.str106
    End Sub

    ''' <summary>
    ''' End stops the whole application at once, before any alignment command has been added to the
    ''' part program.
    ''' </summary>
    Private Sub m_CancelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_CancelBtn.Click
        End

    End Sub

    ''' <summary>
    ''' Builds the alignment in one pass: adds the start and iterative commands, fills in the
    ''' iterative command from the wizard pages, adds the end command, calculates matrices and
    ''' terminates the program, so Finish can run only once.
    ''' </summary>
    Private Sub m_FinishBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_FinishBtn.Click
        Dim index As Object
        Dim currentPitch As Object = Nothing
        Dim currentRoll As Object = Nothing
        Dim currentYaw As Object = Nothing
        Dim FeatureVector As Object
        Dim feat As PCDLRN.Command
        Dim bodyVal As Object
        Dim startCmd As PCDLRN.AlignCmnd
        Dim endCmd As PCDLRN.Command
        Dim iterAlign As PCDLRN.AlignCmnd
        Dim FeatList As PCDLRN.Commands
        Dim levelX, levelY, levelZ As Double
        Dim rotateX, rotateY, rotateZ As Double
        Dim vecX, vecY, vecZ As Double
        ' The start command is added before the iterative command and the end command after it, so
        ' the iterative settings sit inside that block; startCmd is kept so its matrices can be
        ' calculated at the end.
        startCmd = Step1.m_Cmds.Add(PCDLRN.OBTYPE.START_ALIGN, True).AlignmentCommand
        iterAlign = Step1.m_Cmds.Add(PCDLRN.OBTYPE.ITER_ALIGN, True).AlignmentCommand

        ' The part's command list is used only to look up each selected name and read its
        ' theoretical vector for the axis sums.
        FeatList = Step1.m_Part.Commands


        With iterAlign
            ' CheckState values are assigned straight to the properties, so Unchecked gives 0,
            ' Checked 1 and Indeterminate 2.
            .UseBodyAxis = Step2.m_BodyAxisChk.CheckState
            .AverageError = Step2.m_AveErrChk.CheckState
            .MeasAllFeat = Step2.m_OnceChk.CheckState
            .MeasAllFeatAlways = Step2.m_AlwaysChk.CheckState
            ' The 3D branch reads the 3D pages; the Else branch reads the point pages and also
            ' sets a point tolerance, and otherwise follows the same steps.
            If Step1.m_3DInput.Checked Then
                With Step33D
                    ' index is an Object, so the loop and GetSelected work through late binding;
                    ' an empty list runs no passes and leaves the sums at zero.
                    For index = 0 To .m_InputList.Items.Count - 1
                        If .m_InputList.GetSelected(index) Then
                            Dim feature As String = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(.m_InputList, index)
                            ' The name is added to the level list even when the lookup below finds
                            ' no command; such a feature only stays out of the vector sums.
                            Call iterAlign.AddLevelFeat(feature)
                            feat = FeatList.Item(feature)
                            If Not feat Is Nothing Then
                                FeatureVector = feat.FeatureCommand
                                If Not FeatureVector Is Nothing Then
                                    ' Reads the theoretical vector of the feature. Vectors are
                                    ' summed with their signs, so (0,0,1) and (0,0,-1) cancel to
                                    ' zero on Z.
                                    Call FeatureVector.GetVector(PCDLRN.FVECTOR_TYPES.FVECTOR_VECTOR, PCDLRN.FDATA_DATASET.FDATA_THEO, vecX, vecY, vecZ)
                                    levelX = levelX + vecX
                                    levelY = levelY + vecY
                                    levelZ = levelZ + vecZ
                                End If
                            End If
                        End If
                    Next
                End With

                With Step43D
                    For index = 0 To .m_InputList.Items.Count - 1
                        If .m_InputList.GetSelected(index) Then
                            Dim feature As String = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(.m_InputList, index)
                            ' Same pattern as the level page, but names go to the rotate list and
                            ' vectors are summed into rotateX, rotateY and rotateZ.
                            Call iterAlign.AddRotateFeat(feature)
                            feat = FeatList.Item(feature)
                            If Not feat Is Nothing Then
                                FeatureVector = feat.FeatureCommand
                                If Not FeatureVector Is Nothing Then
                                    Call FeatureVector.GetVector(PCDLRN.FVECTOR_TYPES.FVECTOR_VECTOR, PCDLRN.FDATA_DATASET.FDATA_THEO, vecX, vecY, vecZ)
                                    rotateX = rotateX + vecX
                                    rotateY = rotateY + vecY
                                    rotateZ = rotateZ + vecZ

                                End If
                            End If
                        End If
                    Next
                End With

                With Step53D
                    For index = 0 To .m_InputList.Items.Count - 1
                        If .m_InputList.GetSelected(index) Then
                            Dim feature As String = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(.m_InputList, index)
                            ' Origin features are summed into the three Object variables; they
                            ' start as Nothing, which late-bound addition treats as 0.
                            Call iterAlign.AddOriginFeat(feature)
                            feat = FeatList.Item(feature)
                            If Not feat Is Nothing Then
                                FeatureVector = feat.FeatureCommand
                                If Not FeatureVector Is Nothing Then
                                    Call FeatureVector.GetVector(PCDLRN.FVECTOR_TYPES.FVECTOR_VECTOR, PCDLRN.FDATA_DATASET.FDATA_THEO, vecX, vecY, vecZ)
                                    currentPitch = currentPitch + vecX
                                    currentRoll = currentRoll + vecY
                                    currentYaw = currentYaw + vecZ

                                End If
                            End If
                        End If
                    Next
                End With
                ' bodyVal records the chosen axes as codes: X is 1, Y is 2, Z is 3. The level code
                ' is stored here and the rotate code is added to it below.
                bodyVal = 0
                With Step33D

                    ' An axis named in the combo box wins; any other text falls to the choice by
                    ' vector sums.
                    If .m_AxisCB.Text = "XAXIS" Then
                        iterAlign.IterativeLevelAxis = PCDLRN.PAXISTYPE.PCD_XAXIS
                        bodyVal = 1
                    ElseIf .m_AxisCB.Text = "YAXIS" Then
                        iterAlign.IterativeLevelAxis = PCDLRN.PAXISTYPE.PCD_YAXIS
                        bodyVal = 2
                    ElseIf .m_AxisCB.Text = "ZAXIS" Then
                        iterAlign.IterativeLevelAxis = PCDLRN.PAXISTYPE.PCD_ZAXIS
                        bodyVal = 3
                    Else
                        ' The axis whose summed component has the strictly largest magnitude is
                        ' chosen. Example: level vectors (0,0,1) and (0.1,0,0.99) sum to
                        ' (0.1,0,1.99), so Z is chosen and bodyVal becomes 3. If the two largest
                        ' magnitudes are equal, no branch matches, IterativeLevelAxis is not set
                        ' and bodyVal stays 0.
                        If (System.Math.Abs(levelX) > System.Math.Abs(levelY)) And (System.Math.Abs(levelX) > System.Math.Abs(levelZ)) Then
                            iterAlign.IterativeLevelAxis = PCDLRN.PAXISTYPE.PCD_XAXIS
                            bodyVal = 1
                        ElseIf (System.Math.Abs(levelY) > System.Math.Abs(levelX)) And (System.Math.Abs(levelY) > System.Math.Abs(levelZ)) Then
                            iterAlign.IterativeLevelAxis = PCDLRN.PAXISTYPE.PCD_YAXIS
                            bodyVal = 2
                        ElseIf (System.Math.Abs(levelZ) > System.Math.Abs(levelX)) And (System.Math.Abs(levelZ) > System.Math.Abs(levelY)) Then
                            iterAlign.IterativeLevelAxis = PCDLRN.PAXISTYPE.PCD_ZAXIS
                            bodyVal = 3
                        End If
                    End If

                End With

                ' The rotate axis is chosen the same way, and its code is added to the level code
                ' already in bodyVal.
                With Step43D
                    If .m_AxisCB.Text = "XAXIS" Then
                        iterAlign.IterativeRotateAxis = PCDLRN.PAXISTYPE.PCD_XAXIS
                        bodyVal = bodyVal + 1
                    ElseIf .m_AxisCB.Text = "YAXIS" Then
                        iterAlign.IterativeRotateAxis = PCDLRN.PAXISTYPE.PCD_YAXIS
                        bodyVal = bodyVal + 2
                    ElseIf .m_AxisCB.Text = "ZAXIS" Then
                        iterAlign.IterativeRotateAxis = PCDLRN.PAXISTYPE.PCD_ZAXIS
                        bodyVal = bodyVal + 3
                    Else
                        If (System.Math.Abs(rotateX) > System.Math.Abs(rotateY)) And (System.Math.Abs(rotateX) > System.Math.Abs(rotateZ)) Then
                            iterAlign.IterativeRotateAxis = PCDLRN.PAXISTYPE.PCD_XAXIS
                            bodyVal = bodyVal + 1
                        ElseIf (System.Math.Abs(rotateY) > System.Math.Abs(rotateX)) And (System.Math.Abs(rotateY) > System.Math.Abs(rotateZ)) Then
                            iterAlign.IterativeRotateAxis = PCDLRN.PAXISTYPE.PCD_YAXIS
                            bodyVal = bodyVal + 2
                        ElseIf (System.Math.Abs(rotateZ) > System.Math.Abs(rotateX)) And (System.Math.Abs(rotateZ) > System.Math.Abs(rotateY)) Then
                            iterAlign.IterativeRotateAxis = PCDLRN.PAXISTYPE.PCD_ZAXIS
                            bodyVal = bodyVal + 3
                        End If
                    End If
                End With

                ' The origin axis is the one left over: Y+Z or Z+Y totals 5 and gives X; X+Z or
                ' Z+X totals 4 and gives Y. Continuing the example, level Z (3) plus rotate X (1)
                ' totals 4, so origin is Y. Any other total, including 0, falls to Z.
                If bodyVal = 5 Then
                    iterAlign.IterativeOriginAxis = PCDLRN.PAXISTYPE.PCD_XAXIS
                ElseIf bodyVal = 4 Then
                    iterAlign.IterativeOriginAxis = PCDLRN.PAXISTYPE.PCD_YAXIS
                Else
                    iterAlign.IterativeOriginAxis = PCDLRN.PAXISTYPE.PCD_ZAXIS
                End If
            Else
                ' The point branch sets a point tolerance from Step1; an empty box gives 0.0.
                Dim dblTol As Double

                If Not Step1.m_PntTol.Text = vbNullString Then
                    ' The text is converted to Double implicitly, so text that is not a number
                    ' throws here before any feature is added.
                    dblTol = Step1.m_PntTol.Text
                Else
                    dblTol = 0.0
                End If

                iterAlign.PointTolerance = dblTol
                ' Same steps as the 3D level page, reading the point page instead.
                With Step3Point
                    For index = 0 To .m_InputList.Items.Count - 1
                        If .m_InputList.GetSelected(index) Then
                            Dim feature As String = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(.m_InputList, index)
                            Call iterAlign.AddLevelFeat(feature)
                            feat = FeatList.Item(feature)
                            If Not feat Is Nothing Then
                                FeatureVector = feat.FeatureCommand
                                If Not FeatureVector Is Nothing Then
                                    Call FeatureVector.GetVector(PCDLRN.FVECTOR_TYPES.FVECTOR_VECTOR, PCDLRN.FDATA_DATASET.FDATA_THEO, vecX, vecY, vecZ)
                                    levelX = levelX + vecX
                                    levelY = levelY + vecY
                                    levelZ = levelZ + vecZ
                                End If
                            End If
                        End If
                    Next
                End With

                ' Same steps as the 3D rotate page, reading the point page instead.
                With Step4Point
                    For index = 0 To .m_InputList.Items.Count - 1
                        If .m_InputList.GetSelected(index) Then
                            Dim feature As String = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(.m_InputList, index)
                            Call iterAlign.AddRotateFeat(feature)
                            feat = FeatList.Item(feature)
                            If Not feat Is Nothing Then
                                FeatureVector = feat.FeatureCommand
                                If Not FeatureVector Is Nothing Then
                                    Call FeatureVector.GetVector(PCDLRN.FVECTOR_TYPES.FVECTOR_VECTOR, PCDLRN.FDATA_DATASET.FDATA_THEO, vecX, vecY, vecZ)
                                    rotateX = rotateX + vecX
                                    rotateY = rotateY + vecY
                                    rotateZ = rotateZ + vecZ

                                End If
                            End If
                        End If
                    Next
                End With

                ' Same steps as the 3D origin page, reading the point page instead.
                With Step5Point
                    For index = 0 To .m_InputList.Items.Count - 1
                        If .m_InputList.GetSelected(index) Then
                            Dim feature As String = Microsoft.VisualBasic.Compatibility.VB6.GetItemString(.m_InputList, index)
                            Call iterAlign.AddOriginFeat(feature)
                            feat = FeatList.Item(feature)
                            If Not feat Is Nothing Then
                                FeatureVector = feat.FeatureCommand
                                If Not FeatureVector Is Nothing Then
                                    Call FeatureVector.GetVector(PCDLRN.FVECTOR_TYPES.FVECTOR_VECTOR, PCDLRN.FDATA_DATASET.FDATA_THEO, vecX, vecY, vecZ)
                                    currentPitch = currentPitch + vecX
                                    currentRoll = currentRoll + vecY
                                    currentYaw = currentYaw + vecZ

                                End If
                            End If
                        End If
                    Next
                End With
                ' Same axis codes and rules as the 3D branch: a named axis wins, otherwise the
                ' strictly largest summed magnitude does.
                bodyVal = 0
                With Step3Point

                    If .m_AxisCB.Text = "XAXIS" Then
                        iterAlign.IterativeLevelAxis = PCDLRN.PAXISTYPE.PCD_XAXIS
                        bodyVal = 1
                    ElseIf .m_AxisCB.Text = "YAXIS" Then
                        iterAlign.IterativeLevelAxis = PCDLRN.PAXISTYPE.PCD_YAXIS
                        bodyVal = 2
                    ElseIf .m_AxisCB.Text = "ZAXIS" Then
                        iterAlign.IterativeLevelAxis = PCDLRN.PAXISTYPE.PCD_ZAXIS
                        bodyVal = 3
                    Else
                        If (System.Math.Abs(levelX) > System.Math.Abs(levelY)) And (System.Math.Abs(levelX) > System.Math.Abs(levelZ)) Then
                            iterAlign.IterativeLevelAxis = PCDLRN.PAXISTYPE.PCD_XAXIS
                            bodyVal = 1
                        ElseIf (System.Math.Abs(levelY) > System.Math.Abs(levelX)) And (System.Math.Abs(levelY) > System.Math.Abs(levelZ)) Then
                            iterAlign.IterativeLevelAxis = PCDLRN.PAXISTYPE.PCD_YAXIS
                            bodyVal = 2
                        ElseIf (System.Math.Abs(levelZ) > System.Math.Abs(levelX)) And (System.Math.Abs(levelZ) > System.Math.Abs(levelY)) Then
                            iterAlign.IterativeLevelAxis = PCDLRN.PAXISTYPE.PCD_ZAXIS
                            bodyVal = 3
                        End If
                    End If

                End With

                With Step4Point
                    If .m_AxisCB.Text = "XAXIS" Then
                        iterAlign.IterativeRotateAxis = PCDLRN.PAXISTYPE.PCD_XAXIS
                        bodyVal = bodyVal + 1
                    ElseIf .m_AxisCB.Text = "YAXIS" Then
                        iterAlign.IterativeRotateAxis = PCDLRN.PAXISTYPE.PCD_YAXIS
                        bodyVal = bodyVal + 2
                    ElseIf .m_AxisCB.Text = "ZAXIS" Then
                        iterAlign.IterativeRotateAxis = PCDLRN.PAXISTYPE.PCD_ZAXIS
                        bodyVal = bodyVal + 3
                    Else
                        If (System.Math.Abs(rotateX) > System.Math.Abs(rotateY)) And (System.Math.Abs(rotateX) > System.Math.Abs(rotateZ)) Then
                            iterAlign.IterativeRotateAxis = PCDLRN.PAXISTYPE.PCD_XAXIS
                            bodyVal = bodyVal + 1
                        ElseIf (System.Math.Abs(rotateY) > System.Math.Abs(rotateX)) And (System.Math.Abs(rotateY) > System.Math.Abs(rotateZ)) Then
                            iterAlign.IterativeRotateAxis = PCDLRN.PAXISTYPE.PCD_YAXIS
                            bodyVal = bodyVal + 2
                        ElseIf (System.Math.Abs(rotateZ) > System.Math.Abs(rotateX)) And (System.Math.Abs(rotateZ) > System.Math.Abs(rotateY)) Then
                            iterAlign.IterativeRotateAxis = PCDLRN.PAXISTYPE.PCD_ZAXIS
                            bodyVal = bodyVal + 3
                        End If
                    End If
                End With

                ' Same leftover-axis rule as the 3D branch: totals of 5 give X, 4 gives Y and
                ' everything else gives Z.
                If bodyVal = 5 Then
                    iterAlign.IterativeOriginAxis = PCDLRN.PAXISTYPE.PCD_XAXIS
                ElseIf bodyVal = 4 Then
                    iterAlign.IterativeOriginAxis = PCDLRN.PAXISTYPE.PCD_YAXIS
                Else
                    iterAlign.IterativeOriginAxis = PCDLRN.PAXISTYPE.PCD_ZAXIS
                End If
            End If
        End With

        ' The end command closes the block opened by startCmd. The form is hidden before the
        ' matrices are calculated, and End then exits the application.
        endCmd = Step1.m_Cmds.Add(PCDLRN.OBTYPE.END_ALIGN, True)
        Call Me.Hide()
        startCmd.CalculateMatrices()
        End
    End Sub

    ''' <summary>
    ''' Going back hides this page and reopens the last page of the path chosen on Step1. Step53D's
    ''' Activated handler is called directly so that page refreshes as on activation; Step5Point is
    ''' only shown.
    ''' </summary>
    Private Sub m_PrevBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles m_PrevBtn.Click
        Call Me.Hide()
        If Step1.m_3DInput.Checked Then
            Step53D.Show()
            Call Step53D.Step53D_Activated(eventSender, eventArgs)
        Else
            Step5Point.Show()
        End If
    End Sub
#End Region

End Class
