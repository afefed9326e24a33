namespace Alignment;
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

partial class Step3c
{
    public object m_nNumPointsLevel;
    public PCDLRN.Commands m_cmds;

    private short NumSel;
    private int NumPoints;
    private bool SettingPoints;

    private void btnNext_Click(object eventSender, EventArgs eventArgs)
    {
        this.Hide();
        My.MyProject.Forms.Finish.Show();
    }

    private void btnPrev_Click(object eventSender, EventArgs eventArgs)
    {
        this.Hide();
        My.MyProject.Forms.Step1.Show(); //1st step, takes care of reloading commands
    }

    private void cmb1stAxis_SelectedIndexChanged(object eventSender, EventArgs eventArgs)
    {
        // If str160 is showing, the handler returns before any other control is enabled.
        if (cmb1stAxis.Text == My.Resources.Resources.str160) return;
        m_AxisCB.Enabled = true; //Allow the user to select X, Y or Z axis
        lstPoints.Enabled = true;
        m_AddPntsBtn.Enabled = true; //Allow the user to add more points
        string strAX = cmb1stAxis.Text; //Name of the axis selected
        // The second axis may not lie on the same line as the level axis, so both signs of the
        // chosen axis are left out. For example, choosing ZPLUS leaves XPLUS, XMINUS, YPLUS and
        // YMINUS, with XPLUS as the default.
        m_AxisCB.Items.Clear();
        m_AxisCB.Text = string.Empty;
        if (strAX != "XPLUS" && strAX != "XMINUS") //Update the list with all axes except the one that has been selected and the opposite, which wouldn't make any sense
        {
            // Items are cleared first, so changing the first axis again replaces the
            // entries already in the list.
            m_AxisCB.Items.Add("XPLUS");
            m_AxisCB.Items.Add("XMINUS");
            m_AxisCB.Text = "XPLUS";
        }
        if (strAX != "ZPLUS" && strAX != "ZMINUS")
        {
            m_AxisCB.Items.Add("ZPLUS");
            m_AxisCB.Items.Add("ZMINUS");
            // A default is set only if none was set above. This gives the order of preference X,
            // then Z, then Y.
            if (string.IsNullOrEmpty(m_AxisCB.Text)) m_AxisCB.Text = "ZPLUS";
        }
        if (strAX != "YPLUS" && strAX != "YMINUS")
        {
            m_AxisCB.Items.Add("YPLUS");
            m_AxisCB.Items.Add("YMINUS");
            if (string.IsNullOrEmpty(m_AxisCB.Text)) m_AxisCB.Text = "YPLUS";
        }
        // Changing the level axis starts the point-pair count again from zero.
        NumSel = 0;
    }

    public void Step3c_Activated(object eventSender, EventArgs eventArgs)
    {
        lstPoints.Items.Clear(); //Update point list
        btnNext.Enabled = false; //Cannot go to next step until at least 2 points have been selected
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor; //Show user that the application is working
        Application.DoEvents(); //Refresh any UI updates
        int I, j = 0, k = 0;
        int cmdJ = 0, cmdK = 0;
        PCDLRN.Command cmd;
        //Get UID of currently active command
        object[] uidArgs = new object[] { j, k };
        // GetUniqueID fills both arguments by reference. The copy-back flags make the late call
        // write them into uidArgs, which is why j and k are read back from the array.
        NewLateBinding.LateCall(My.MyProject.Forms.Step1.m_cmds.CurrentCommand, null, "GetUniqueID", uidArgs, null, null, new bool[] { true, true }, true);
        j = Conversions.ToInteger(uidArgs[0]);
        k = Conversions.ToInteger(uidArgs[1]);
        int nItems = My.MyProject.Forms.Step1.m_cmds.Count;
        NumSel = 0;
        NumPoints = 0;
        for (I = 1; I <= nItems; I++) //Traverse through the list of commands
        {
            cmd = My.MyProject.Forms.Step1.m_cmds.Item(I);
            // Only commands with a non-empty ID are checked, since the list shows points by ID.
            if (!string.IsNullOrEmpty(cmd._ID))
            {
                cmd.GetUniqueID(ref cmdJ, ref cmdK); //Get UID of current command
                // Every command before the active one is scanned. The last command is always
                // scanned, even when it is the active one, so a point that is the active command
                // at the end of the program still appears.
                if (!(j == cmdJ && k == cmdK) || I == nItems) //Stop at the currently active command
                {
                    if (Module2.IsPoint(cmd))
                    {
                        // NumPoints is the insert position, so points stay in program order. It
                        // must match the number of items in the list, or later inserts from
                        // AddPoint land in the wrong place.
                        lstPoints.Items.Insert(NumPoints, new ItemData(cmd.ID, 0)); //Add point to list
                        NumPoints = checked(NumPoints + 1); //Keep track of number of points added
                    }
                }
                else
                {
                    I = nItems;
                }
            }
        }
        System.Windows.Forms.Cursor.Current = Cursors.Default;
        Application.DoEvents();
        // With fewer than 2 points the step cannot be finished, but the form stays open so the
        // user can add points.
        if (lstPoints.Items.Count < 2) Interaction.MsgBox(My.Resources.Resources.str149 + "\r" + My.Resources.Resources.str140, MsgBoxStyle.OkOnly, My.Resources.Resources.str102); //If there are less than 2 points available the alignment can't be done
        if (My.MyProject.Forms.Step1.Visible)
        {
            My.MyProject.Forms.Step1.Hide();
        }
    }

    private void Step3c_Load(object eventSender, EventArgs eventArgs)
    {
        this.Icon = My.Resources.Resources.ico101;
        m_nNumPointsLevel = 0;
        btnNext.Enabled = false;
        this.Text = My.Resources.Resources.str158;
        m_HelpMsg.Text = My.Resources.Resources.str157;
        Frame1.Text = My.Resources.Resources.str126;
        Label1.Text = My.Resources.Resources.str128;
        Label2.Text = My.Resources.Resources.str161;
        lbl1stAxis.Text = My.Resources.Resources.str159;
        m_AddPntsBtn.Text = My.Resources.Resources.str148;
        btnPrev.Text = My.Resources.Resources.str116;
        btnNext.Text = My.Resources.Resources.str115;
        m_CancelBtn.Text = My.Resources.Resources.str117;
        Image1.Image = My.Resources.Resources.bmp112;
        if (My.MyProject.Forms.Step2.Visible) My.MyProject.Forms.Step2.Hide();
        if (My.MyProject.Forms.Step1.Visible) My.MyProject.Forms.Step1.Hide();



        cmb1stAxis.Items.Add("XPLUS");
        cmb1stAxis.Items.Add("XMINUS");
        cmb1stAxis.Items.Add("YPLUS");
        cmb1stAxis.Items.Add("YMINUS");
        cmb1stAxis.Items.Add("ZPLUS");
        cmb1stAxis.Items.Add("ZMINUS");
        // Index 4 is ZPLUS. Setting it fires cmb1stAxis_SelectedIndexChanged, which fills
        // m_AxisCB.
        cmb1stAxis.SelectedIndex = 4;
    }

    private void Step3c_FormClosing(object eventSender, FormClosingEventArgs eventArgs)
    {

        bool Cancel = eventArgs.Cancel;
        // Closing this form ends the whole application. The cancel flag is read and written back
        // unchanged.
        ProjectData.EndApp();
        eventArgs.Cancel = Cancel;
    }

    private void lstPoints_SelectedIndexChanged(object eventSender, EventArgs eventArgs)
    {
        //Used to keep track of how many points have been selected for auxiliary commands
        if (!SettingPoints) //Ignore changes that come from the function modifying the points
        {
            // SettingPoints blocks re-entry while ItemData.SelectedIndexChanged changes the
            // selection, since each change fires this handler again.
            SettingPoints = true;
            ListBox SelectedList = lstPoints;
            ItemData.SelectedIndexChanged(ref SelectedList);
            // Assigning the property again runs the designer setter, which unhooks this handler
            // and hooks it back on. If the returned list is a different object, the handler moves
            // to it.
            this.lstPoints = SelectedList;
            SettingPoints = false;
        }
        //Enable or disable the Continue button
        //Two points need to be selected to be able to proceed to the next step
        if (lstPoints.SelectedItems.Count == 2)
        {
            btnNext.Enabled = true;
            // Once the pair is complete, the add-point form is no longer needed.
            My.MyProject.Forms.MeasurePoint.Hide();
        }
        else
        {
            btnNext.Enabled = false;
        }
    }

    private void m_AddPntsBtn_Click(object eventSender, EventArgs eventArgs)
    {
        //Load the form that will allow the user to select existing CMM points or measure new points
        My.MyProject.Forms.MeasurePoint.Show();
    }

    private void m_CancelBtn_Click(object eventSender, EventArgs eventArgs)
    {
        ProjectData.EndApp();
    }

    private void m_InputList_Click()
    {
        //Allow the user to select a pair of points
        //The first point selected is referred to as the 1st axis
        //The second point selected is referred to as the 2nd axis, or level
        //Its associated code is based on 3 ItemData values: 0 for not selected, 1 for first point (1st axis), 2 for 2nd point (2nd axis)
        short I = 0;
        object DAL = null;
        object AxLst = null;
        short Axis = Conversions.ToShort(NewLateBinding.LateGet(AxLst, null, "ListIndex", new object[0], null, null, null));
        object Index = NewLateBinding.LateGet(AxLst, null, "ItemData", new object[] { Axis }, null, null, null);
        if (Operators.ConditionalCompareObjectGreater(Index, 0, false)) //The selected point is in the list
        {
            bool FixDefaults = false;
            if (NumSel == 2) //Go back in the list until a selected location is found
            {
                Index = NewLateBinding.LateGet(AxLst, null, "ItemData", new object[] { Axis }, null, null, null);
                if (Operators.ConditionalCompareObjectEqual(Index, 1, false)) //The first point has been selected, check to see what the next point is
                {
                    I = 0;
                    while (true)
                    {
                        Index = NewLateBinding.LateGet(AxLst, null, "ItemData", new object[] { I }, null, null, null);
                        if (!Conversions.ToBoolean(Operators.AndObject(Operators.NotObject(Operators.CompareObjectEqual(Index, 2, false)), Operators.CompareObjectLess(I, NewLateBinding.LateGet(AxLst, null, "ListCount", new object[0], null, null, null), false)))) break;
                        I = checked((short)(I + 1));
                    }
                    if (Operators.ConditionalCompareObjectLess(I, NewLateBinding.LateGet(AxLst, null, "ListCount", new object[0], null, null, null), false))
                    {
                        FixDefaults = true;
                        NewLateBinding.LateSet(DAL, null, "Enabled", new object[] { true }, null, null);
                    }
                }
            }
            NewLateBinding.LateSet(AxLst, null, "ItemData", new object[] { Axis, 0 }, null, null);
            NumSel = checked((short)(NumSel - 1)); //Keep track of number of points selected
            // The other point drops from label 2 to label 1, so it becomes the first axis.
            if (FixDefaults) NewLateBinding.LateSet(AxLst, null, "ItemData", new object[] { I, NumSel }, null, null);
            if (NumSel < 2) NewLateBinding.LateSet(DAL, null, "Enabled", new object[] { false }, null, null);
        }
        else //The selected point is not in the list
        {
            if (NumSel == 2) //If 2 points are already selected, then remove the selection of the other point in the list
            {
                I = 0;
                while (true)
                {
                    Index = NewLateBinding.LateGet(AxLst, null, "ItemData", new object[] { I }, null, null, null);
                    if (!Conversions.ToBoolean(Operators.AndObject(Operators.NotObject(Operators.CompareObjectEqual(Index, 2, false)), Operators.CompareObjectLess(I, NewLateBinding.LateGet(AxLst, null, "ListCount", new object[0], null, null, null), false)))) break;
                    I = checked((short)(I + 1));
                }
                NumSel = checked((short)(NumSel - 1)); //Keep track of number of points selected
                NewLateBinding.LateSet(AxLst, null, "ItemData", new object[] { I, 0 }, null, null);
                // Only one of the two labelled points is cleared, and the selection count drops to
                // 1.
                NewLateBinding.LateSet(AxLst, null, "Selected", new object[] { I, false }, null, null);
            }
            else
            {
                NumSel = checked((short)(NumSel + 1)); //Track of total number of selected items (point values)
                NewLateBinding.LateSet(AxLst, null, "ItemData", new object[] { Axis, NumSel }, null, null); //Save the 1st or 2nd axis label for the point
            }
        }
        if (NumSel == 2) //Only allow the user to go to the next step once two points are selected
        {
            NewLateBinding.LateSet(DAL, null, "Enabled", new object[] { true }, null, null);
        }
        else
        {
            NewLateBinding.LateSet(DAL, null, "Enabled", new object[] { false }, null, null);
        }
    }

    private void m_PrevBtn_Click()
    {
        this.Hide();
        My.MyProject.Forms.Step1.Show(); //1st step, takes care of reloading commands
    }

    public void AddObject(PCDLRN.Command NewCmd)
    {
        if (Module2.IsPoint(NewCmd)) AddPoint(NewCmd.ID); else Interaction.MsgBox(My.Resources.Resources.str147, MsgBoxStyle.OkOnly, My.Resources.Resources.str102); //Only points are allowed for this part of the alignment
    }

    private void AddPoint(string ID)
    {
        lstPoints.Items.Insert(NumPoints, new ItemData(ID, 0)); //Add new coordinate at end of list
        int I = lstPoints.Items.Count;
        // This assumes the new point is the last item, which holds only while NumPoints equals the
        // item count. Selecting it fires lstPoints_SelectedIndexChanged, which can enable Next.
        lstPoints.SetSelected(I - 1, true); //Select the point that was just added
        // The overflow check raises an exception rather than letting the count wrap around.
        NumPoints = checked(NumPoints + 1);
    }

    public delegate void AddObjectHandlerType(PCDLRN.Command NewCmd);

    public void AppEvents_OnAddObject(PCDLRN.IPartProgram PartProg, PCDLRN.ICommand NewCommand) //Adding point to part program
    {
        // The command arrives as ICommand and is handed to AddObject, which takes PCDLRN.Command,
        // so it is boxed as object; the Invoke call converts it when the delegate runs.
        object cmd = NewCommand;
        if (Conversions.ToBoolean(NewLateBinding.LateGet(cmd, null, "Feature", new object[0], null, null, null)))
        {
            if (My.MyProject.Application.OpenForms["Step3c"] != null)
            {
                if (My.MyProject.Application.OpenForms["Step3c"].Enabled)
                {
                    AddObjectHandlerType @delegate;
                    Step3c f = (Step3c)My.MyProject.Application.OpenForms["Step3c"];
                    @delegate = new AddObjectHandlerType(f.AddObject);
                    // The event can arrive off the UI thread, so AddObject runs through Invoke on
                    // the open form's thread. The form is looked up by name and must be open and
                    // enabled, or the new command is dropped.
                    f.Invoke(@delegate, new object[] { cmd });
                }
            }
        }
    }
}
