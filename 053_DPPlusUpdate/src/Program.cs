/*
 * Delivers a measurement XML file to the stats folder and then signals a running importer. Main
 * checks its arguments, runs StatsUtil.exe on the file and waits for it to exit. It then rewrites
 * the file into the stats folder under a new timestamped name, deletes the source and broadcasts a
 * registered window message. The order matters, because StatsUtil must see the original file
 * before the move deletes it. The stats folder comes from GlobalSettings.xml under the application
 * data folder, falling back to a ForStatsFiles subfolder there.
 */
using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Diagnostics;

namespace DPPlusUpdate
{
    class Program
    {
        public const int HWND_BROADCAST = 0xffff;
        /// <summary>
        /// RegisterWindowMessage returns the same id in every process that registers the same
        /// string, so a listener that registers this name can recognise the broadcast.
        /// </summary>
        public static readonly int WM_CHECKATONCE = RegisterWindowMessage("WM_DataImporterCheckAtOnce");

        [DllImport("user32")]
        public static extern int RegisterWindowMessage(string message);
        [DllImport("user32")]
        public static extern bool PostMessage(IntPtr hwnd, int msg, IntPtr wparam, IntPtr lparam);

        #region Main

        static void Main(string[] args)
        {
            // With no arguments, the usage is printed and Console.Read keeps the console open
            // until input arrives.
            if (!args.Any())
            {
                OutputUsage();
                return;
            }
            
            var xmlFile = args[0];
            // The second argument is optional; null means the file's DataSource attribute is left
            // as it is.
            var targetDataSource = args.Count() > 1 ? args[1] : null;
            if (!File.Exists(xmlFile))
            {
                Console.WriteLine(string.Format("File \"{0}\" does not exist.", xmlFile));
                Console.WriteLine("");
                Console.Read();
                return;
            }

            // Runs first and blocks until StatsUtil exits, because the move below deletes the
            // source file.
            CallStatsUtil(xmlFile);
            MoveXmltoDPPlusStatsFolder(xmlFile, targetDataSource);
            InformDataImporterCheckAtOnce();
        }

        static void OutputUsage()
        {
            Console.WriteLine("The syntax of this command is:");
            Console.WriteLine("");
            Console.WriteLine("DPPLUSUPDATE XMLFILE [TARGETDATASOURCE]");
            Console.WriteLine("");
            Console.Read();
        }

        #endregion

        static void MoveXmltoDPPlusStatsFolder(string xmlFile, string targetDataSource)
        {
            var dpplusStatsDirectory = GetDPPlusStatsDirectory();
            ForceCreateDirectory(dpplusStatsDirectory);

            // The name is the current time to the second, a dash and the source name without its
            // extension, with a .pcdmisstats extension; for example, part1.xml becomes
            // "<timestamp>-part1.pcdmisstats".
            var newXmlFile = string.Format(@"{0}\{1}-{2}.pcdmisstats", dpplusStatsDirectory, DateTime.Now.ToString("yyyy-MM-dd-HH-mm-ss"), Path.GetFileNameWithoutExtension(xmlFile));
            // The timestamp only changes once per second, so on a collision this loop re-reads the
            // clock until the second advances and the name is free.
            while (File.Exists(newXmlFile))
            {
                newXmlFile = string.Format(@"{0}\{1}-{2}.pcdmisstats", dpplusStatsDirectory, DateTime.Now.ToString("yyyy-MM-dd-HH-mm-ss"), Path.GetFileNameWithoutExtension(xmlFile));
            }

            var xmlDoc = XDocument.Load(xmlFile);

            XElement partDetxElement;
            if (!string.IsNullOrEmpty(targetDataSource))
            {//写入通过DMIS批处理中传过来的参数值
                // Looks only at a direct PartData child of the root; if there is none, the file is
                // saved unchanged.
                partDetxElement = XMLFile.FindElement(xmlDoc.Root, "PartData");
                if (partDetxElement != null)
                {
                    XMLFile.WriteAttributeValue(partDetxElement, "DataSource", targetDataSource);
                }
            }

            // The move is a save followed by a delete, so if loading or saving throws, the source
            // file is not deleted.
            xmlDoc.Save(newXmlFile);
            xmlDoc = null;
            File.Delete(xmlFile);

            Console.WriteLine(@"Move the xml file from ""{0}"" to ""{1}""", xmlFile, newXmlFile);
            Console.WriteLine("");
        }

        static void InformDataImporterCheckAtOnce()
        {
            PostMessage(new IntPtr(HWND_BROADCAST), WM_CHECKATONCE, IntPtr.Zero, IntPtr.Zero);
        }

        static void CallStatsUtil(string xmlFile)
        {
            // StatsUtil.exe is looked for next to this executable, not in the working directory;
            // if it is missing, only a message is printed and the move still goes ahead.
            var statsUtilFile = string.Format(@"{0}\StatsUtil.exe", CurrentDirectory);
            if (!File.Exists(statsUtilFile))
            {
                Console.WriteLine(string.Format(@"Do not find StatsUtil.exe in folder ""{0}"".", CurrentDirectory));
                Console.WriteLine("");
                return;
            }
            Console.WriteLine(@"Start call StatsUtil.exe.");
            Console.WriteLine(@"""{0}"" ""{1}""", statsUtilFile, xmlFile);
            Console.WriteLine("");
            // The path is quoted so that spaces survive as one argument; the run waits for exit
            // with a visible window, and its exit code is ignored.
            Launch(statsUtilFile, string.Format(@"""{0}""", xmlFile), true, false);
        }

        static string GetDPPlusStatsDirectory()
        {
            var dpplusAppData = GetDPPlusAppDataDirectory();
            var globalSettingsFile = string.Format(@"{0}\GlobalSettings.xml", dpplusAppData);
            var dpplusStatsDirectory = string.Format(@"{0}\ForStatsFiles", dpplusAppData);

            if (!File.Exists(globalSettingsFile))
            {
                return dpplusStatsDirectory;
            }

            var xmlDoc = XDocument.Load(globalSettingsFile);
            var globalSettingsElement = XMLFile.RetrieveElement(xmlDoc, "GlobalSettings");
            // Reads the Value attribute of the DirectoryForStatsFiles child of GlobalSettings,
            // falling back to ForStatsFiles under the application data folder.
            var the_DirectoryForStatsFiles = XMLFile.ReadAttributeValue(globalSettingsElement, "DirectoryForStatsFiles", "Value", dpplusStatsDirectory);

            // 若设置文件中只是文件夹名称，添加应用程序数据文件夹作为前缀
            if (string.IsNullOrEmpty(Path.GetPathRoot(the_DirectoryForStatsFiles)))
            {
                // For example, a setting of "Stats" becomes "<app data folder>\Stats".
                the_DirectoryForStatsFiles = string.Format(@"{0}\{1}", GetDPPlusAppDataDirectory(), the_DirectoryForStatsFiles);
            }

            return the_DirectoryForStatsFiles;
        }

        static string GetDPPlusAppDataDirectory()
        {
            var dpplusAppData = string.Format(@"{0}", AppDataDirectory);
            return dpplusAppData;
        }

        /// <summary>
        /// Returns the child's exit code only when isWaitForExit is set; otherwise, and when
        /// starting or waiting throws, it returns 0, so 0 does not prove success.
        /// </summary>
        public static int Launch(string shellexe, string args, bool isWaitForExit, bool isCreateNoWindow, string workingDirectory = null)
        {
            try
            {
                var p = new Process();

                p.StartInfo.FileName = shellexe;
                p.StartInfo.Arguments = args;

                p.StartInfo.CreateNoWindow = isCreateNoWindow;
                // A hidden window style is applied only alongside CreateNoWindow; otherwise the
                // default style is kept.
                if (isCreateNoWindow)
                {
                    p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden;
                }

                if (!string.IsNullOrEmpty(workingDirectory))
                {
                    p.StartInfo.WorkingDirectory = workingDirectory;
                }

                p.EnableRaisingEvents = true;

                p.Start();

                if (isWaitForExit)
                {
                    p.WaitForExit();
                    return p.ExitCode;
                }
            }
            catch (Exception)
            {
            }
            return 0;
        }

        #region 操作系统版本信息OSVersion
        /// <summary>
        /// 是否微软视窗2000操作系统
        /// </summary>
        public static bool IsWindows2000
        {
            get
            {
                // Windows NT versions: 5.0 here, then 5.1 for XP, 5.2 for 2003, 6.0 for Vista, 6.1
                // for 7 and 6.2 for 8 in the properties below.
                return Environment.OSVersion.Platform == PlatformID.Win32NT && Environment.OSVersion.Version.Major == 5 && Environment.OSVersion.Version.Minor == 0;
            }
        }

        /// <summary>
        /// 是否微软视窗XP操作系统
        /// </summary>
        public static bool IsWindowsXP
        {
            get
            {
                return Environment.OSVersion.Platform == PlatformID.Win32NT && Environment.OSVersion.Version.Major == 5 && Environment.OSVersion.Version.Minor == 1;
            }
        }

        /// <summary>
        /// 是否微软视窗2003操作系统
        /// </summary>
        public static bool IsWindows2003
        {
            get
            {
                return Environment.OSVersion.Platform == PlatformID.Win32NT && Environment.OSVersion.Version.Major == 5 && Environment.OSVersion.Version.Minor == 2;
            }
        }

        /// <summary>
        /// 是否微软视窗Vista操作系统
        /// </summary>
        public static bool IsWindowsVista
        {
            get
            {
                return Environment.OSVersion.Platform == PlatformID.Win32NT && Environment.OSVersion.Version.Major == 6 && Environment.OSVersion.Version.Minor == 0;
            }
        }

        /// <summary>
        /// 是否微软视窗7操作系统
        /// </summary>
        public static bool IsWindows7
        {
            get
            {
                return Environment.OSVersion.Platform == PlatformID.Win32NT && Environment.OSVersion.Version.Major == 6 && Environment.OSVersion.Version.Minor == 1;
            }
        }

        /// <summary>
        /// 是否微软视窗8操作系统
        /// </summary>
        public static bool IsWindows8
        {
            get
            {
                return Environment.OSVersion.Platform == PlatformID.Win32NT && Environment.OSVersion.Version.Major == 6 && Environment.OSVersion.Version.Minor == 2;
            }
        }
        #endregion

        //获取当前程序执行所在的文件夹
        public static string CurrentDirectory
        {
            get
            {
                //获取当前程序集的执行路径
                Assembly a = Assembly.GetExecutingAssembly();
                // Uses the assembly file's location, so the result does not change with the
                // process working directory.
                string path = System.IO.Path.GetDirectoryName(a.Location);

                return path;
            }
        }

        //所有用户共享的文档文件夹下的应用程序数据文件夹
        public static string AppDataDirectory
        {
            get
            {
                string str = string.Empty;
                // The NT 5.x systems use ALLUSERSPROFILE, and every other system uses PUBLIC; the
                // same Documents, vendor and application subfolders are appended in both cases.
                if (IsWindows2000 || IsWindowsXP || IsWindows2003)
                {
                    str = string.Format(@"{0}\{1}", Environment.GetEnvironmentVariable("ALLUSERSPROFILE") + "\\Documents\\ExampleVendor", @"DataPage+");
                }
                else
                {
                    str = string.Format(@"{0}\{1}", Environment.GetEnvironmentVariable("PUBLIC") + "\\Documents\\ExampleVendor", @"DataPage+");
                }
                return str;
            }
        }

        private static string ForceCreateDirectory(string directoryPath)
        {
            if (string.IsNullOrEmpty(directoryPath))
            {
                return string.Empty;
            }

            //若输入文件夹没有任何前缀，将DPPLus应用程序文件夹作为前缀补充上去
            var root = Path.GetPathRoot(directoryPath);
            // A path with no root, such as "Stats", is made relative to the application data
            // folder.
            if (string.IsNullOrEmpty(root))
            {
                directoryPath = string.Format(@"{0}\{1}", GetDPPlusAppDataDirectory(), directoryPath);
            }

            var directoryParent = Path.GetDirectoryName(directoryPath);
            // Parents are created first by recursion; it stops when GetDirectoryName returns null
            // at a drive root, because the empty-input check then returns early.
            if (!Directory.Exists(directoryParent))
            {
                ForceCreateDirectory(directoryParent);
            }

            if (!Directory.Exists(directoryPath))
            {
                // The created path is returned, but the caller in this program ignores it.
                Directory.CreateDirectory(directoryPath);
            }

            return directoryPath;
        }

    }
}
