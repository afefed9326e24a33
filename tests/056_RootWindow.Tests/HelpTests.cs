using System.Diagnostics;
using Xunit;

namespace RootWindow.Tests
{
    /// <summary>F1 in a window of the editor: HelpLauncher posts the host's help message to the window named by /MainWnd:.</summary>
    public static class HelpDriver
    {
        public static void Main(string[] args)
        {
            new LaunchHelpDialog.HelpLauncher().LaunchHelp(int.Parse(args[0]));
        }
    }

    public class HelpTests
    {
        private static string Run(string arguments)
        {
            var info = new ProcessStartInfo("mono", "\"" + typeof(HelpDriver).Assembly.Location + "\" " + arguments)
            {
                UseShellExecute = false,
                RedirectStandardError = true,
            };
            using (var process = Process.Start(info))
            {
                string errors = process.StandardError.ReadToEnd();
                process.WaitForExit();
                return errors;
            }
        }

        [Fact]
        public void HelpIsPostedToTheHostWindow()
        {
            // The user32 stand-in (stubs/Win32) writes each posted message to standard error; 0x365 is WM_HELP.
            Assert.Contains("PostMessage hwnd=0x1234 msg=0x365", Run("21 /MainWnd:4660"));
            Assert.DoesNotContain("PostMessage", Run("21"));
        }
    }
}
