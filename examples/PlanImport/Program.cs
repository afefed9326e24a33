using System;
using System.Windows.Forms;
using CalypsoConverter;

namespace PlanImport
{
    /// <summary>
    /// The host's plan-import hook: PlanImport.exe plan [manAlnOnly] [useLegacyDimensions] [gdtStandard].
    /// A plan XML is converted at once; a plan folder's inspection file is read by the plan reader on a timer of this
    /// thread's message loop, so the loop runs until the import reports its result.
    /// </summary>
    internal static class Program
    {
        [STAThread]
        private static int Main(string[] args)
        {
            if (args.Length < 1)
            {
                Console.Error.WriteLine("usage: PlanImport.exe <plan.xml | plan folder\\inspection> [manAlnOnly=false] [useLegacyDimensions=true] [gdtStandard=0]");
                return 2;
            }

            bool manAlnOnly = args.Length > 1 && bool.Parse(args[1]);
            bool useLegacyDimensions = args.Length <= 2 || bool.Parse(args[2]);
            int gdtStandard = args.Length > 3 ? int.Parse(args[3]) : 0;
            int? result = null;

            CalypsoConverterImportPlanService.Import(args[0], manAlnOnly, useLegacyDimensions, gdtStandard, r =>
            {
                result = r;
                Application.ExitThread();
            });
            if (result == null)
            {
                Application.Run();
            }

            Console.WriteLine("Import finished: " + (result == 1 ? "success (1)" : "failure (" + result + ")"));
            return result == 1 ? 0 : 1;
        }
    }
}
