// Stand-in for the host automation members PellaNor uses: the host's message boxes as application
// events (OnOpenPCDMessageBox, OnClosePCDMessageBox), a command executed on its own (Command.Execute, which shows the
// host's message box where the command asks the operator), the readout window by number, a machine command by its
// number (the stand-in's device is a rotary probe wrist), a tip's number (what Tips.Add gives the host's callers) and
// direction, and the host shown on the screen (PCDLRN_VISIBLE=1: as a host the operator started, not one started by
// automation).
//
// File format additions: a SET_COMMENT command's "COMMENT_TYPE 0 YESNO" asks Yes/No (else OK); its answer is kept as
// ".Answer YES|NO".
using System;
using System.Globalization;
using System.Threading;

namespace PCDLRN
{
    public delegate void ApplicationObjectEvents_OnOpenPCDMessageBoxEventHandler(PCDMessageBox PCDMessageBox);
    public delegate void ApplicationObjectEvents_OnClosePCDMessageBoxEventHandler(PCDMessageBox PCDMessageBox, int Button);

    public partial class ApplicationObjectEvents
    {
        /// <summary>The host shows a message box (the box is open until one of its buttons is pressed).</summary>
        public event ApplicationObjectEvents_OnOpenPCDMessageBoxEventHandler OnOpenPCDMessageBox;
        /// <summary>A message box of the host closed with the button (ENUM_BUTTON_TYPE number).</summary>
        public event ApplicationObjectEvents_OnClosePCDMessageBoxEventHandler OnClosePCDMessageBox;

        internal void RaiseOpenPCDMessageBox(PCDMessageBox b) { OnOpenPCDMessageBox?.Invoke(b); }
        internal void RaiseClosePCDMessageBox(PCDMessageBox b, int button) { OnClosePCDMessageBox?.Invoke(b, button); }
    }

    public static partial class Host
    {
        public const string VisibleVariable = "PCDLRN_VISIBLE";

        static Host()
        {
            Visible = Environment.GetEnvironmentVariable(VisibleVariable) == "1";
        }
    }

    public partial class Command
    {
        /// <summary>
        /// Executes this command alone. A command that asks the operator shows the host's message box and waits until
        /// one of its buttons is pressed (PCDMessageBox.PressButton): a SET_COMMENT shows its COMMENT_FIELD text (Yes and
        /// No when its COMMENT_TYPE is YESNO, the answer kept as its Answer, else OK); a SET_ACTIVE_TIP whose tip was
        /// never calibrated warns of it (OK).
        /// </summary>
        public bool Execute()
        {
            PCDMessageBox box = null;
            bool yesNo = false;
            if (Type == OBTYPE.SET_COMMENT)
            {
                yesNo = string.Equals(GetText(ENUM_FIELD_TYPES.COMMENT_TYPE, 0), "YESNO", StringComparison.OrdinalIgnoreCase);
                box = new PCDMessageBox { Message = GetText(ENUM_FIELD_TYPES.COMMENT_FIELD, 0) };
                box.Buttons = yesNo ? new[] { ENUM_BUTTON_TYPE.BUTTON_TYPE_YES, ENUM_BUTTON_TYPE.BUTTON_TYPE_NO } : new[] { ENUM_BUTTON_TYPE.BUTTON_TYPE_OK };
            }
            else if (Type == OBTYPE.SET_ACTIVE_TIP)
            {
                foreach (probe p in part.Probes.List)
                {
                    Tip t = p.Tips.Item(ID);
                    if (t != null && t.Date.Length == 0)
                        box = new PCDMessageBox { Message = "Tip " + t.ID + " of probe " + p.Name + " is not calibrated.", Buttons = new[] { ENUM_BUTTON_TYPE.BUTTON_TYPE_OK } };
                }
            }
            if (box != null)
            {
                box.Title = part.PartName;
                Host.Events.RaiseOpenPCDMessageBox(box);
                while (box.Pressed == 0) Thread.Sleep(20);
                Host.Events.RaiseClosePCDMessageBox(box, (int)box.Pressed);
                if (yesNo) SetProperty("Answer", box.Pressed == ENUM_BUTTON_TYPE.BUTTON_TYPE_YES ? "YES" : "NO");
            }
            Executed = true;
            return true;
        }
    }

    public partial class PartProgram
    {
        /// <summary>The part program has one readout window, whatever its number.</summary>
        public ReadoutWindow GetReadoutWindow(int Index)
        {
            return GetReadoutWindow();
        }
    }

    public partial class Machine
    {
        double wristA, wristB;

        /// <summary>
        /// Runs a machine command by its number. The stand-in's device is a rotary probe wrist: code 80 turns it to the
        /// A and B angles in Output (1 and 2), code 81 gives its angles in Numbers (1 and 2). Other codes as by text.
        /// </summary>
        public bool ExecuteCustomCommand(int Code, VariableArray Names, VariableArray Output, VariableArray Vector, VariableArray Numbers)
        {
            if (Code == 80)
            {
                wristA = Convert.ToDouble(Output.GetValue(1), CultureInfo.InvariantCulture);
                wristB = Convert.ToDouble(Output.GetValue(2), CultureInfo.InvariantCulture);
                return true;
            }
            if (Code == 81)
            {
                Numbers.SetValue(1, wristA);
                Numbers.SetValue(2, wristB);
                return true;
            }
            return ExecuteCustomCommand(Code.ToString(CultureInfo.InvariantCulture), Names, Output, Vector, Numbers);
        }
    }

    public partial class Tip
    {
        /// <summary>The tip's number in its probe (from 1), which is what the host's Tips.Add gives; 0 for no tip.</summary>
        public static implicit operator int(Tip Tip)
        {
            return ReferenceEquals(Tip, null) ? 0 : Tip.Parent.Tips.List.IndexOf(Tip) + 1;
        }

        /// <summary>The tip's direction: down (-Z) at A 0; A tilts it towards -Y, B turns it about Z.</summary>
        public PointData IJK
        {
            get
            {
                double A = a * Math.PI / 180, B = b * Math.PI / 180;
                return new PointData { I = Math.Sin(A) * Math.Sin(B), J = -Math.Sin(A) * Math.Cos(B), K = -Math.Cos(A) };
            }
        }
    }
}
