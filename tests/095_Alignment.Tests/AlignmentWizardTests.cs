using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

public class AlignmentWizardTests
{
    // This process keeps a connection to the X server open, so that the server does not reset (and turn the
    // next wizard process away) each time a wizard process, its only other client, ends.
    static AlignmentWizardTests()
    {
        _ = Screen.PrimaryScreen;
    }

    [Fact]
    public void PlaneLinePointWizardAppendsAlignmentToPartProgram()
    {
        string[] lines = RunWizard("drive", out _);
        Assert.Equal(new[] { "MEASURED_PLANE", "MEASURED_CIRCLE", "MEASURED_LINE", "MEASURED_POINT", "START_ALIGN", "ROTATE_ALIGN",
                "TRANS_ALIGN", "TRANS_ALIGN", "TRANS_ALIGN", "END_ALIGN" },
            lines.Where(l => l.StartsWith("COMMAND ")).Select(l => l.Substring(8)).ToArray());
        // The line picked in Step3a is the feature of the translations (X, Y, Z).
        Assert.Equal(new[] { ".FeatID LIN1", ".FeatID LIN1", ".FeatID LIN1" }, lines.Where(l => l.StartsWith(".FeatID")).ToArray());
        Assert.Equal(new[] { ".AXIS AXIS_XPLUS", ".AXIS AXIS_YPLUS", ".AXIS AXIS_ZPLUS" }, lines.Where(l => l.StartsWith(".AXIS")).ToArray());
    }

    // A plane the user measures while Step2 shows reaches Step2 through the host's OnAddObject: it is listed and
    // selected there, and Finish takes it as the level feature.
    [Fact]
    public void PlaneMeasuredWhileStep2ShowsIsPickedThere()
    {
        string[] lines = RunWizard("measure", out string output);
        Assert.Contains("LevelID PLN2", output);
        Assert.Equal(new[] { "MEASURED_PLANE", "MEASURED_CIRCLE", "MEASURED_LINE", "MEASURED_POINT", "MEASURED_PLANE", "START_ALIGN" },
            lines.Where(l => l.StartsWith("COMMAND ")).Select(l => l.Substring(8)).Take(6).ToArray());
    }

    // Previous on Finish in the plane - line - point mode goes back to Step4, the step before Finish in that mode.
    [Fact]
    public void PreviousOnFinishReturnsToStep4()
    {
        RunWizard("back", out string output, "COMMAND MEASURED_POINT\nID 0 PNT2\nEND\n");
        Assert.Contains("Back to Step4: True, Step3c: False", output);
        Assert.Contains("Points CIR1 PNT1 PNT2", output);
    }

    // Step3b, shown again after going back to Step2, lists each axis once, the level axis (ZPLUS) left out.
    [Fact]
    public void Step3bShownAgainListsEachAxisOnce()
    {
        RunWizard("circles", out string output, "COMMAND MEASURED_CIRCLE\nID 0 CIR2\nEND\n");
        Assert.Contains("Axes XPLUS XMINUS YPLUS YMINUS (XPLUS)", output);
    }

    // Changing the first axis in Step3c (2D) lists the other axes once, and the default is not the new first axis.
    [Fact]
    public void Step3cFirstAxisChangedListsTheOtherAxesOnce()
    {
        RunWizard("points2d", out string output, "COMMAND MEASURED_POINT\nID 0 PNT2\nEND\n");
        Assert.Contains("Axes ZPLUS ZMINUS YPLUS YMINUS (ZPLUS)", output);
    }

    static string[] RunWizard(string mode, out string output, string extra = "")
    {
        string dir = Path.Combine(Path.GetTempPath(), "alignment-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        string prg = Path.Combine(dir, "block.prg");
        File.WriteAllText(prg, "PCDLRN STAND-IN PART PROGRAM\nNAME BLOCK\n" +
            "COMMAND MEASURED_PLANE\nID 0 PLN1\nEND\nCOMMAND MEASURED_CIRCLE\nID 0 CIR1\nEND\n" +
            "COMMAND MEASURED_LINE\nID 0 LIN1\nEND\nCOMMAND MEASURED_POINT\nID 0 PNT1\nEND\n" + extra);

        var psi = new ProcessStartInfo("mono", "\"" + Assembly.GetExecutingAssembly().Location + "\" " + mode)
        {
            UseShellExecute = false,
            RedirectStandardError = true,
            RedirectStandardOutput = true,
            WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory,
        };
        psi.EnvironmentVariables["PCDLRN_PARTPROGRAM"] = prg;
        psi.EnvironmentVariables["USER32_WINDOWS"] = "CytaVikIncPC-DMISWndClass";
        using (Process p = Process.Start(psi))
        {
            var errors = p.StandardError.ReadToEndAsync();
            var outText = p.StandardOutput.ReadToEndAsync();
            bool ended = p.WaitForExit(60000);
            if (!ended) p.Kill();
            Assert.True(ended && p.ExitCode == 0, "wizard did not end well: " + errors.Result);
            output = outText.Result;
        }

        // The host stand-in writes the changed part program back when the wizard's process ends.
        return File.ReadAllLines(prg);
    }

    // The wizard's own path, as a user clicks it: Step1 (plane - line - point) -> Step2 (plane) -> Step3a (line)
    // -> Step4 (point) -> Finish, each step's list filled from the active part program and its first entry picked
    // ("measure": the plane is measured while Step2 shows instead).
    public static int Main(string[] args)
    {
        Type my = Type.GetType("Alignment.My.MyProject, Alignment", true);
        object forms = my.GetProperty("Forms", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
        Func<string, Form> form = name => (Form)forms.GetType().GetProperty(name).GetValue(forms);
        Action<Form, string> click = (f, handler) =>
            f.GetType().GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(f, new object[] { null, EventArgs.Empty });
        Action<Form, string> pickFirst = (f, list) => ((ListBox)f.GetType().GetProperty(list).GetValue(f)).SelectedIndex = 0;

        Func<Form, string, ComboBox> combo = (f, name) => (ComboBox)f.GetType().GetProperty(name).GetValue(f);
        Func<ComboBox, string> axes = cb => "Axes " + string.Join(" ", cb.Items.Cast<object>()) + " (" + cb.Text + ")";

        form("Step1").Show();
        if (args[0] == "circles")
        {
            // Step1 (circles) -> Step2 -> Step3b, back to Step2 and on to Step3b again.
            ((RadioButton)form("Step1").GetType().GetProperty("OtherOption").GetValue(form("Step1"))).Checked = true;
            click(form("Step1"), "NextButn_Click");
            pickFirst(form("Step2"), "lstPlanes");
            click(form("Step2"), "NextButn_Click");
            click(form("Step3b"), "PrevButn_Click");
            pickFirst(form("Step2"), "lstPlanes");
            click(form("Step2"), "NextButn_Click");
            Console.WriteLine(axes(combo(form("Step3b"), "AxisCB")));
            return 0;
        }
        if (args[0] == "points2d")
        {
            // Step1 (2D points) -> Step3c, whose first axis starts at ZPLUS; the user picks XPLUS.
            ((RadioButton)form("Step1").GetType().GetProperty("Option2D2").GetValue(form("Step1"))).Checked = true;
            click(form("Step1"), "NextButn_Click");
            combo(form("Step3c"), "cmb1stAxis").SelectedIndex = 0;
            Console.WriteLine(axes(combo(form("Step3c"), "m_AxisCB")));
            return 0;
        }
        click(form("Step1"), "NextButn_Click");
        if (args[0] == "measure")
        {
            // The user measures a plane in the host while Step2 shows: the host adds the command, names it and
            // raises OnAddObject. Finish's level feature is written out as the process ends.
            PCDLRN.PartProgram part = new PCDLRN.Application().ActivePartProgram;
            part.OnAddObject += cmd => { if (cmd.Type == PCDLRN.OBTYPE.MEASURED_PLANE) cmd.ID = "PLN2"; };
            part.Commands.Add(PCDLRN.OBTYPE.MEASURED_PLANE, true);
            FieldInfo level = form("Finish").GetType().GetField("LevelID", BindingFlags.NonPublic | BindingFlags.Instance);
            AppDomain.CurrentDomain.ProcessExit += (s, e) => Console.WriteLine("LevelID " + level.GetValue(form("Finish")));
        }
        else
            pickFirst(form("Step2"), "lstPlanes");
        click(form("Step2"), "NextButn_Click");
        pickFirst(form("Step3a"), "lstLines");
        click(form("Step3a"), "NextButn_Click");
        pickFirst(form("Step4"), "lstPoints");
        click(form("Step4"), "btnNext_Click");
        if (args[0] == "back")
        {
            click(form("Finish"), "m_PrevBtn_Click");
            Console.WriteLine("Back to Step4: " + form("Step4").Visible + ", Step3c: " + form("Step3c").Visible);
            Console.WriteLine("Points " + string.Join(" ", ((ListBox)form("Step4").GetType().GetProperty("lstPoints").GetValue(form("Step4"))).Items.Cast<object>()));
            return 0;
        }
        click(form("Finish"), "m_FinishBtn_Click");
        return 2; // Finish ends the process itself
    }
}
