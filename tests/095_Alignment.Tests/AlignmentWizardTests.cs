using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

public class AlignmentWizardTests
{
    [Fact]
    public void PlaneLinePointWizardAppendsAlignmentToPartProgram()
    {
        string dir = Path.Combine(Path.GetTempPath(), "alignment-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        string prg = Path.Combine(dir, "block.prg");
        File.WriteAllText(prg, "PCDLRN STAND-IN PART PROGRAM\nNAME BLOCK\n" +
            "COMMAND MEASURED_PLANE\nID 0 PLN1\nEND\nCOMMAND MEASURED_CIRCLE\nID 0 CIR1\nEND\n" +
            "COMMAND MEASURED_LINE\nID 0 LIN1\nEND\nCOMMAND MEASURED_POINT\nID 0 PNT1\nEND\n");

        var psi = new ProcessStartInfo("mono", "\"" + Assembly.GetExecutingAssembly().Location + "\" drive")
        {
            UseShellExecute = false,
            RedirectStandardError = true,
            WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory,
        };
        psi.EnvironmentVariables["PCDLRN_PARTPROGRAM"] = prg;
        psi.EnvironmentVariables["USER32_WINDOWS"] = "CytaVikIncPC-DMISWndClass";
        using (Process p = Process.Start(psi))
        {
            var errors = p.StandardError.ReadToEndAsync();
            bool ended = p.WaitForExit(60000);
            if (!ended) p.Kill();
            Assert.True(ended && p.ExitCode == 0, "wizard did not end well: " + errors.Result);
        }

        // The host stand-in writes the changed part program back when the wizard's process ends.
        string[] lines = File.ReadAllLines(prg);
        Assert.Equal(new[] { "MEASURED_PLANE", "MEASURED_CIRCLE", "MEASURED_LINE", "MEASURED_POINT", "START_ALIGN", "ROTATE_ALIGN",
                "TRANS_ALIGN", "TRANS_ALIGN", "TRANS_ALIGN", "END_ALIGN" },
            lines.Where(l => l.StartsWith("COMMAND ")).Select(l => l.Substring(8)).ToArray());
        // The line picked in Step3a is the feature of the translations (X, Y, Z).
        Assert.Equal(new[] { ".FeatID LIN1", ".FeatID LIN1", ".FeatID LIN1" }, lines.Where(l => l.StartsWith(".FeatID")).ToArray());
        Assert.Equal(new[] { ".AXIS AXIS_XPLUS", ".AXIS AXIS_YPLUS", ".AXIS AXIS_ZPLUS" }, lines.Where(l => l.StartsWith(".AXIS")).ToArray());
    }

    // The wizard's own path, as a user clicks it: Step1 (plane - line - point) -> Step2 (plane) -> Step3a (line)
    // -> Step4 (point) -> Finish, each step's list filled from the active part program and its first entry picked.
    public static int Main(string[] args)
    {
        Type my = Type.GetType("Alignment.My.MyProject, Alignment", true);
        object forms = my.GetProperty("Forms", BindingFlags.NonPublic | BindingFlags.Static).GetValue(null);
        Func<string, Form> form = name => (Form)forms.GetType().GetProperty(name).GetValue(forms);
        Action<Form, string> click = (f, handler) =>
            f.GetType().GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(f, new object[] { null, EventArgs.Empty });
        Action<Form, string> pickFirst = (f, list) => ((ListBox)f.GetType().GetProperty(list).GetValue(f)).SelectedIndex = 0;

        form("Step1").Show();
        click(form("Step1"), "NextButn_Click");
        pickFirst(form("Step2"), "lstPlanes");
        click(form("Step2"), "NextButn_Click");
        pickFirst(form("Step3a"), "lstLines");
        click(form("Step3a"), "NextButn_Click");
        pickFirst(form("Step4"), "lstPoints");
        click(form("Step4"), "btnNext_Click");
        click(form("Finish"), "m_FinishBtn_Click");
        return 2; // Finish ends the process itself
    }
}
