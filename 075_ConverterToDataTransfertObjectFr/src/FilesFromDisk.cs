/*
 * Lists files ending in the metil and analysis postfixes from two folders set in
 * ApplicationSettings, and pairs each metil file with the analysis file whose stripped name
 * matches. InitilizeFromRootDir fills two cached FileInfo lists, first from the constructor and
 * again on each GetFilesInfoAsync call after it clears them. Both read methods look up names only
 * in those lists, so they see files as of the last scan. The read methods return an empty string
 * for a null doc, an unknown name or a file gone at read time.
 */
using Models;
using CruiserToPcDMis.Core;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
namespace ConverterToDataTransfertObjectFromFiles.Repositories
{


    public class FilesFromDisk : IFilesRepository
    {
        public DirectoryInfo rootDir;
        public DirectoryInfo rootAnalysisDir;
        /// <summary>
        /// InitilizeFromRootDir only appends to these lists, so they must be cleared before each
        /// rescan to avoid duplicate entries.
        /// </summary>
        private List<FileInfo> fileInfoList = new List<FileInfo>();
        private List<FileInfo> fileAnalysisInfoList = new List<FileInfo>();
        public FilesFromDisk()
        {
            rootDir = null;
            rootAnalysisDir = null;
            InitilizeFromRootDir();
        }
        /// <summary>
        /// Lowercases the whole name, then removes every ".metil", so "Part.METIL" gives "part".
        /// </summary>
        public static string GetMetlFileName(string fileName)
        {
            return fileName.ToLower().Replace(".metil", "");
        }

        public static string GetAnalysisFileName(string fileName)
        {
            return fileName.ToLower().Replace(".analysis", "");
        }

        public async Task<IEnumerable<LookUpItem>> GetFilesInfoAsync()
        {
            fileInfoList.Clear();
            fileAnalysisInfoList.Clear();
            // Rereads both paths from ApplicationSettings, so a changed folder setting takes
            // effect here, the existence check below included.
            InitilizeFromRootDir();
            // A missing metil folder yields an empty result even when analysis files exist.
            if (!rootDir.Exists)
            {
                return new List<LookUpItem>();
            }
            int count = 0;
            List<DocPublication> allDocs = new List<DocPublication>();

            count = fileInfoList.Count;

            if (count == 0)
            {
                return new List<LookUpItem>();
            }

            for (int i = 0; i < count; i++)
            {
                // Name is the lowercased stem used for pairing, and MetilName is the on-disk name
                // that ReadMetilContentAsync looks up. The date is the scan time, not the file's
                // time.
                DocPublication docPublication = new DocPublication(GetMetlFileName(fileInfoList[i].Name), fileInfoList[i].Name, DateTime.Now);
                allDocs.Add(docPublication);
            }

            count = fileAnalysisInfoList.Count;
            // Each analysis file attaches to the first doc with an equal stem, ignoring case.
            // Analysis files with no matching doc are dropped. If two analysis files share a stem,
            // the later one wins.
            for (int i = 0; i < count; i++)
            {
                string analysisFileName = GetAnalysisFileName(fileAnalysisInfoList[i].Name);
                foreach (var doc in allDocs)
                {
                    if (doc.Name.Equals(analysisFileName, StringComparison.OrdinalIgnoreCase))
                    {
                        doc.AnalysisName = fileAnalysisInfoList[i].Name;
                        break;
                    }
                }
            }



            // The method has no await, so its task completes synchronously. Select is lazy, so the
            // projection runs when the caller enumerates the result.
            return allDocs.Select(f => new LookUpItem { Id = f.Id, DisplayName = f.Name, MetilName = f.MetilName, AnalysisName = f.AnalysisName });
        }

        public string ReadMetilContentAsync(DocPublication doc)
        {
            if (doc == null) { return ""; }
            // This is an exact, case-sensitive match against the names from the last scan.
            string path = fileInfoList?.FirstOrDefault(p => p.Name == doc.MetilName)?.FullName;
            if (path == null) { return ""; }
            string fileContent;
            try
            {
                fileContent = File.ReadAllText(path);
            }
            catch (FileNotFoundException)
            {
                return "";
            }
            return fileContent;
        }

        public string ReadAnalysisContent(DocPublication doc)
        {
            if (doc == null) { return ""; }
            // Docs without a paired analysis file keep AnalysisName null.
            if (doc.AnalysisName == null) return "";
            string path = fileAnalysisInfoList?.FirstOrDefault(p => p.Name == doc.AnalysisName)?.FullName;
            if (path == null) { return ""; }
            string fileContent;
            try
            {
                fileContent = File.ReadAllText(path);
            }
            catch (FileNotFoundException)
            {
                return "";
            }
            return fileContent;
        }

        public void InitilizeFromRootDir()
        {
            rootDir = new DirectoryInfo(ApplicationSettings.ActiveMetilPathName);
            rootAnalysisDir = new DirectoryInfo(ApplicationSettings.ActiveAnalysisPathName);
            if (rootDir.Exists)
            {
                var files = rootDir.GetFiles();
                foreach (var f in files)
                {

                    // The full path is lowercased before the suffix test, so a postfix containing
                    // capitals never matches.
                    if (f.FullName.ToLower().EndsWith(Consts.metILpostfix))
                    {
                        fileInfoList.Add(f);
                    }
                }
            }
            if (rootAnalysisDir.Exists)
            {
                var files = rootAnalysisDir.GetFiles();
                foreach (var f in files)
                {

                    if (f.FullName.ToLower().EndsWith(Consts.analysisPostFix))
                    {
                        fileAnalysisInfoList.Add(f);
                    }
                }
            }
        }
    }
}
