// Stand-in for StatsUtil.exe, an outside program of the measuring host that DPPlusUpdate runs on a
// statistics XML file before handing it over. It checks that the file is a readable XML document and
// reports its root and how many PartData elements it holds; exit code 0, or 1 for an unreadable file.
using System;
using System.Linq;
using System.Xml.Linq;

namespace StatsUtil
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            try
            {
                var doc = XDocument.Load(args[0]);
                Console.WriteLine("StatsUtil: {0}: <{1}>, {2} PartData", args[0], doc.Root.Name.LocalName, doc.Descendants("PartData").Count());
                return 0;
            }
            catch (Exception ex)
            {
                Console.WriteLine("StatsUtil: " + ex.Message);
                return 1;
            }
        }
    }
}
