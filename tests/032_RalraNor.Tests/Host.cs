using System;
using System.IO;
using Xunit;
using Application = PCDLRN.Application;
using PartProgram = PCDLRN.PartProgram;

// The PCDLRN stand-in is one in-process host shared by every test: no parallel runs.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace RalraNor.Tests
{
    /// <summary>Part programs of the PCDLRN stand-in in a temporary folder of the test.</summary>
    static class Host
    {
        public static readonly Application App = new Application();

        public static string TempFile(string name)
        {
            string dir = Path.Combine(Path.GetTempPath(), "032_RalraNor.Tests", Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            return Path.Combine(dir, name);
        }

        /// <summary>Opens a copy of a test data part program; it becomes the active one.</summary>
        public static PartProgram OpenCopy(string testData)
        {
            string copy = TempFile(testData);
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestData", testData), copy);
            return App.PartPrograms.Open(copy, "");
        }

        public static PartProgram NewProgram(string name)
        {
            return App.PartPrograms.Add(TempFile(name), PCDLRN.UNITTYPE.MM, "", "");
        }
    }
}
