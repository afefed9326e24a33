/*
 * Compiles C# source with CSharpCodeProvider into DLL files on disk for the core tests. One
 * assembly holds an application, a view and a security adapter built against the SDK. The other
 * holds an adapter whose type cannot load because its base-class assembly is kept elsewhere. Both
 * go through Compile, which throws with every compiler error listed when a build fails.
 */
using System;
using System.CodeDom.Compiler;
using System.IO;
using System.Linq;
using Microsoft.CSharp;

namespace Honeycomb.Tests
{
    /// <summary>
    /// Compiles a small adapter assembly (Adapter.Test.dll) the way an adapter author ships one, and a
    /// broken one whose base class lives in an assembly that is not shipped.
    /// </summary>
    internal static class AdapterBuilder
    {
        /// <summary>
        /// Three adapters, one per role. TestViews lists its tabs out of TabOrder, and only
        /// CalibrateTab carries ICanCalibrate. TestSecurity allows an activity only when the static
        /// AllowCalibrate is true and the permission equals the one PermissionFactory gives for
        /// ICanCalibrate, so tests switch that field through reflection.
        /// </summary>
        public const string Source = @"
using System;
using System.Collections.Generic;
using System.Threading;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.View;

namespace Adapter.Test
{
    public class TestApplication : IAdapterApplication
    {
        public string Identity { get { return ""TestApplication""; } }
        public string Name { get { return ""Test host""; } }
        public IList<string> SupportedFileTypes { get { return new List<string> { "".prg"" }; } }
    }

    public class TestTab : ITabView
    {
        public string TabName { get; set; }
        public int TabOrder { get; set; }
        public bool ShouldHideOtherNavigationTabs { get; set; }
    }

    public class CalibrateTab : TestTab, ICanCalibrate
    {
    }

    public class TestViews : IAdapterView
    {
        public string Identity { get { return ""TestViews""; } }
        public IList<IView> Views { get; private set; }
        public TestViews()
        {
            Views = new List<IView>
            {
                new TestTab { TabName = ""Second"", TabOrder = 2 },
                new CalibrateTab { TabName = ""Calibrate"", TabOrder = 3 },
                new TestTab { TabName = ""First"", TabOrder = 1 },
            };
        }
    }

    public class TestSecurity : IServiceSecurity
    {
        public static bool AllowCalibrate;
        public string Identity { get { return ""TestSecurity""; } }
        public string Name { get { return ""Test security""; } }
        public bool IsAllowableActivity(IList<ISecurityToken> i_SecurityTokens, IPermission i_Permission, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null)
        {
            return AllowCalibrate && i_Permission.Equals(PermissionFactory<ICanCalibrate>.Get());
        }
    }
}";

        /// <summary>
        /// Returns the full path of the written DLL; i_Name and i_Source let a caller build other
        /// adapter assemblies into the folder.
        /// </summary>
        public static string Build(string i_Directory, string i_Name = "Adapter.Test.dll", string i_Source = Source)
        {
            Directory.CreateDirectory(i_Directory);
            var output = Path.Combine(i_Directory, i_Name);
            // References the SDK assembly at the path it was loaded from, so the adapter compiles
            // against the same IAdapter the tests use.
            var sdk = typeof(Honeycomb.Sdk.v1_0.IAdapter).Assembly.Location;
            Compile(output, i_Source, sdk);
            return output;
        }

        /// <summary>
        /// Adapter.Broken.dll: its adapter derives from a class of Missing.dll, which stays behind in
        /// another folder, so its types cannot be loaded.
        /// </summary>
        public static string BuildBroken(string i_Directory)
        {
            // A fresh folder and a GUID in the file name give each call its own Missing assembly,
            // which is never placed next to the broken adapter.
            var missingFolder = Path.Combine(Path.GetTempPath(), "honeycomb-missing-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(missingFolder);
            var missing = Path.Combine(missingFolder, "Missing" + Guid.NewGuid().ToString("N") + ".dll");
            Compile(missing, "namespace Missing { public class AdapterBase { } }");
            Directory.CreateDirectory(i_Directory);
            var output = Path.Combine(i_Directory, "Adapter.Broken.dll");
            // The compiler needs both references, but only Adapter.Broken.dll lands in
            // i_Directory, so loading Broken fails on its base class.
            Compile(output, "namespace Adapter.Broken { public class Broken : Missing.AdapterBase, Honeycomb.Sdk.v1_0.IAdapter { public string Identity { get { return \"Broken\"; } } } }",
                missing, typeof(Honeycomb.Sdk.v1_0.IAdapter).Assembly.Location);
            return output;
        }

        private static void Compile(string i_Output, string i_Source, params string[] i_References)
        {
            using (var provider = new CSharpCodeProvider())
            {
                // GenerateInMemory false writes the assembly to the OutputAssembly path.
                var parameters = new CompilerParameters { OutputAssembly = i_Output, GenerateInMemory = false };
                // System and System.Core are always referenced, alongside whatever the caller
                // passes.
                parameters.ReferencedAssemblies.Add("System.dll");
                parameters.ReferencedAssemblies.Add("System.Core.dll");
                parameters.ReferencedAssemblies.AddRange(i_References);
                var results = provider.CompileAssemblyFromSource(parameters, i_Source);
                if (results.Errors.HasErrors)
                    throw new InvalidOperationException(string.Join("\n", results.Errors.Cast<CompilerError>().Select(i_E => i_E.ToString())));
            }
        }
    }
}
