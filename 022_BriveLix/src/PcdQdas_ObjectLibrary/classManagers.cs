using System;
using System.IO;
using System.Globalization;   //CultureInfo
using System.Runtime.InteropServices;

namespace PcdQdas_ObjectLibrary
{
    /// <summary>
    /// This class manages all the necessary file path relating to folders
    /// </summary>
    public class FileManager
    {
        private const int CSIDL_COMMON_DOCUMENTS = 0x2e;
        const int CSIDL_COMMON_APPDATA = 0x23;
        const int CSIDL_FLAG_CREATE = 0x8000;
        /// <summary>
        /// SHGetFolderPath is called with a MAX_PATH (260-character) buffer, and its result code is ignored.
        /// If the call fails, the buffer stays empty and the returned path is relative.
        /// </summary>
        [DllImport("shell32.dll")]
        static extern int SHGetFolderPath(int hwndOwner, int nFolder, int hToken, short dwFlags,
        System.Text.StringBuilder szpath);
        
        /// <summary>
        /// Get company name
        /// </summary>
        public static string CompanyName
        {
            get { return "Garrolor"; }
        }
        /// <summary>
        /// Get product name
        /// </summary>
        public static string ProductName
        {
            get { return "PC-DMIS"; }
        }
        /// <summary>
        /// Get module name
        /// </summary>
        public static string ModuleName
        {
            get { return "Q-DAS"; }
        }
        /// <summary>
        /// Verson String
        /// </summary>
        public static string VersionString
        {
            get
            {
                try
                {
                    // This calls a native export for the version. If the DLL or the entry point is
                    // missing, the fixed fallback string is used instead.
                    return Marshal.PtrToStringAnsi(GetProductVersion());
                }
                catch
                {
                    return "2024.2";
                }
            }
        }
        [DllImport("PCDUTILITIES.dll",
        CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        static extern IntPtr GetProductVersion();
        /// <summary>
        /// Get my public path in windows
        /// </summary>
        /// <param name="hasProductVersion">Is there Verson name in the res=ult path</param>
        public static string GetSystemVisibleDataPath(bool hasProductVersion = true)
        {
            System.Text.StringBuilder path = new System.Text.StringBuilder(260);
            SHGetFolderPath(0, CSIDL_COMMON_DOCUMENTS | CSIDL_FLAG_CREATE, 0, 0, path);
            // When hasProductVersion is false, the version segment is an empty string, which
            // Path.Combine collapses. For example, this gives ...\Garrolor\PC-DMIS\Q-DAS.
            return Path.Combine(path.ToString(), CompanyName, ProductName, hasProductVersion ? VersionString : "", ModuleName);
        }
        /// <summary>
        /// Get my public path in windows
        /// </summary>
        public static string GetSystemDefaultResultPath()
        {
            System.Text.StringBuilder path = new System.Text.StringBuilder(260);
            SHGetFolderPath(0, CSIDL_COMMON_DOCUMENTS | CSIDL_FLAG_CREATE, 0, 0, path);
            return Path.Combine(path.ToString(), CompanyName, ProductName);
        }
        /// <summary>
        /// Get my hidden path in windows
        /// </summary>
        public static string GetSystemHiddenDataPath()
        {
            System.Text.StringBuilder path = new System.Text.StringBuilder(260);
            SHGetFolderPath(0, CSIDL_COMMON_APPDATA | CSIDL_FLAG_CREATE, 0, 0, path);
            // The hidden path is always per version, whereas GetSystemHiddenPcdmisDataPath below
            // leaves the version out.
            return Path.Combine(path.ToString(), CompanyName, ProductName, VersionString, ModuleName);
        }
        public static string GetSystemHiddenPcdmisDataPath()
        {
            System.Text.StringBuilder path = new System.Text.StringBuilder(260);
            SHGetFolderPath(0, CSIDL_COMMON_APPDATA | CSIDL_FLAG_CREATE, 0, 0, path);
            return Path.Combine(path.ToString(), CompanyName, ProductName, ModuleName);
        }
        /// <summary>
        /// Get folder path of a file
        /// </summary>
        /// <param name="fileName">The full path file name</param>
        /// <returns>Folder path. Return empty string, if the file name is empty</returns>
        public static string GetPath(string fileName)
        {
            if (string.IsNullOrEmpty(fileName))
                return string.Empty;
            System.IO.FileInfo fi = new System.IO.FileInfo(fileName);
            return fi.DirectoryName;
        }
        /// <summary>
        /// Get file name from fullfile name
        /// </summary>
        /// <param name="fullFileName">The full path file name</param>
        /// <param name="excludeExtName">File name excluding the file extention</param>
        /// <returns>File name. Return empty string, if the file name is empty</returns>
        public static string GetFileName(string fullFileName, bool excludeExtName = false, string extName = "")
        {
            if (string.IsNullOrEmpty(fullFileName))
                return string.Empty;
            string fn;
            System.IO.FileInfo fi = new System.IO.FileInfo(fullFileName);
            fn = fi.Name;
            if (excludeExtName)
            {
                if (extName == "")
                    extName = fi.Extension;
                // A supplied extName is only subtracted by its length and is not checked against
                // the name. If it is longer than the name, Substring throws.
                fn = fi.Name.Substring(0, fi.Name.Length - extName.Length);
            }
            return fn;
        }
    }

    /// <summary>
    /// CLass used for speed testing
    /// </summary>
    public class LogManager
    {
        #region private members
        string m_FileName;
        /// <summary>
        /// AutoFlush makes every line reach the file at once, so timings survive even if Close is
        /// never called.
        /// </summary>
        readonly StreamWriter m_Writer;
        DateTime m_DateTime;
        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public LogManager(string fileName)
        {
            m_FileName = fileName;
            // StreamWriter overwrites any existing file with this name.
            m_Writer = new StreamWriter(fileName) { AutoFlush = true };
        }
        /// <summary>
        /// Print message to the output file
        /// </summary>
        public void Print(string message)
        {
            m_Writer.WriteLine(message);
        }
        /// <summary>
        /// Close
        /// </summary>
        public void Close()
        {
            m_Writer.Close();
        }
        /// <summary>
        /// Start timer
        /// </summary>
        public void StartTimer()
        {
            m_DateTime = DateTime.Now;
            m_Writer.WriteLine("Start Timer[" + m_DateTime.ToString(CultureInfo.InvariantCulture) + "]");
        }
        /// <summary>
        /// End timer. The duration is calculated from the time after StartTimer is called
        /// </summary>
        public void EndTimer()
        {
            DateTime now = DateTime.Now;
            // If StartTimer was never called, m_DateTime is DateTime.MinValue and the duration
            // comes out as thousands of days.
            string timeDiff = DateDiff(now, m_DateTime);
            m_Writer.WriteLine("End Timer[" + now.ToString(CultureInfo.InvariantCulture) + "] Duration = " + timeDiff);
        }
        /// <summary>
        /// Get the date diffrence in the fomat [day] [hour] [min] [sec] [ms]
        /// </summary>
        /// <param name="dateTime1">first datetime</param>
        /// <param name="dateTime2">second datetime</param>
        /// <returns>Time difference in date</returns>
        string DateDiff(DateTime dateTime1, DateTime dateTime2)
        {
            try
            {
                var ts1 = new TimeSpan(dateTime1.Ticks);
                var ts2 = new TimeSpan(dateTime2.Ticks);
                // Duration() makes the result absolute, so the order of the two arguments does not
                // matter.
                var ts = ts1.Subtract(ts2).Duration();
                string duration;
                // Leading units that are zero are left out. For example, 0 days 0 hours 2 minutes
                // 5 seconds 30 ms gives "2[min] 5[sec] 30[ms]". Lower units are printed even when
                // they are zero.
                if (ts.Days != 0)
                    duration = ts.Days + "[day] " +
                                ts.Hours + "[hr] " +
                                ts.Minutes + "[min] " +
                                ts.Seconds + "[sec] " +
                                ts.Milliseconds + "[ms]";
                else if (ts.Hours != 0)
                    duration = ts.Hours + "[hr] " +
                                ts.Minutes + "[min] " +
                                ts.Seconds + "[sec] " +
                                ts.Milliseconds + "[ms]";
                else if (ts.Minutes != 0)
                    duration = ts.Minutes + "[min] " +
                                ts.Seconds + "[sec] " +
                                ts.Milliseconds + "[ms]";
                else if (ts.Seconds != 0)
                    duration = ts.Seconds + "[sec] " + ts.Milliseconds + "[ms]";
                else
                    duration = ts.Milliseconds + "[ms]";
                return duration;
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }
    }
}
