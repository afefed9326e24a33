/*
 * Sends timestamped trace lines to a text file created in a given folder. The constructor creates
 * the file and adds a listener for it to the process-wide Trace.Listeners collection, so the
 * AddTrace overloads, and any other Trace output in the process, go to that file and to any other
 * registered listener. The overloads only build the message text, appending an Id_ or Guid_ suffix
 * or turning an error code into fixed wording, then pass it to one writer that adds the time and
 * flushes.
 */
using System.Diagnostics;
using PcDmisDispatcher.Error;

namespace PcDmisDispatcher.Trace
{
    public class TraceLogger : IDisposable
    {
        TextWriterTraceListener traceWriter;
        /// <summary>
        /// fromRevId picks how name becomes the file name; either way the file gets a .txt
        /// extension inside rootDir.
        /// </summary>
        public TraceLogger(DirectoryInfo rootDir, string name, bool fromRevId)
        {
            if (fromRevId)
            {
                CreateTraceFromRevisionId(rootDir, name);
            }
            else
            {
                CreateTraceFromFileName(rootDir, name);
            }

        }

        /// <summary>
        /// Disposing the listener closes its writer and the file stream under it.
        /// </summary>
        public void Dispose()
        {
            traceWriter.Dispose();
        }

        /// <summary>
        /// Appends the id as " Id_" plus its decimal digits, e.g. message and 42 give "message
        /// Id_42".
        /// </summary>
        public void AddTrace(string message, ulong objectId)
        {
            string toWrite = message + " Id_" + objectId.ToString();
            AddTraceWithDate(toWrite);
        }

        /// <summary>
        /// The Guid is written in its default hyphenated form after " Guid_".
        /// </summary>
        public void AddTrace(string message, Guid objectGuid)
        {
            string toWrite = message + " Guid_" + objectGuid.ToString();
            AddTraceWithDate(toWrite);
        }

        /// <summary>
        /// Writes the code's fixed wording from ErrorCodesEnumToString.
        /// </summary>
        public void AddTrace(ErrorCodesEnum metilFromGuidImportError)
        {
            string message = ErrorCodesEnumToString(metilFromGuidImportError);
            AddTraceWithDate(message);
        }

        public void AddTrace(ErrorCodesEnum metilFromGuidImportError, ulong objectId)
        {
            string message = ErrorCodesEnumToString(metilFromGuidImportError) + " Id_" + objectId.ToString();
            AddTraceWithDate(message);
        }

        public void AddTrace(ErrorCodesEnum metilFromGuidImportError, Guid objectGuid)
        {
            string message = ErrorCodesEnumToString(metilFromGuidImportError) + " Guid_" + objectGuid.ToString();
            AddTraceWithDate(message);
        }

        public void AddTrace(string message)
        {
            AddTraceWithDate(message);
        }

        #region PrivateMethods
        /// <summary>
        /// Each entry is the message, a separator, and the local time as weekday name, day, short
        /// month name, four-digit year and 24-hour hours and minutes; the newline is written
        /// separately and Flush pushes the entry to the file at once.
        /// </summary>
        private void AddTraceWithDate(string message)
        {
            System.Diagnostics.Trace.Write(message + "  ----  " + DateTime.Now.ToString("dddd, d MMM, yyyy 'at' HH:mm"));
            System.Diagnostics.Trace.Write("\n");
            System.Diagnostics.Trace.Flush();
        }

        /// <summary>
        /// Colons and hyphens in the revision id become underscores, e.g. ab:1-2 gives ab_1_2.txt.
        /// File.Create replaces an existing file of that name.
        /// </summary>
        private void CreateTraceFromRevisionId(DirectoryInfo rootDir, string revisionId)
        {
            if (!rootDir.Exists)
            {
                rootDir.CreateSubdirectory(rootDir.FullName);
            }

            string Id = revisionId.Replace(":", "_");
            Id = Id.Replace("-", "_");

            Stream fs = File.Create(rootDir.FullName + "\\" + Id + ".txt");
            traceWriter = new(fs);
            System.Diagnostics.Trace.Listeners.Add(traceWriter);
        }

        /// <summary>
        /// Uses the name as given, so it must already be valid as a file name; an existing file is
        /// overwritten.
        /// </summary>
        private void CreateTraceFromFileName(DirectoryInfo rootDir, string fileName)
        {
            if (!rootDir.Exists)
            {
                rootDir.CreateSubdirectory(rootDir.FullName);
            }

            Stream fs = File.Create(rootDir.FullName + "\\" + fileName + ".txt");
            traceWriter = new(fs);
            System.Diagnostics.Trace.Listeners.Add(traceWriter);
        }

        /// <summary>
        /// Maps each known code to fixed wording; codes without a case get the general text Metil
        /// Import Error.
        /// </summary>
        private string ErrorCodesEnumToString(ErrorCodesEnum metilFromGuidImportError)
        {
            string strError;

            switch (metilFromGuidImportError)
            {
                case ErrorCodesEnum.UnmanagedToleranceType:
                    strError = "Unmanaged Tolerance Type";
                    break;
                case ErrorCodesEnum.UnmanagedFeatureToSizeToleranceCombination:
                    strError = "Unmanaged Feature To Size Tolerance Combination";
                    break;
                case ErrorCodesEnum.UnmanagedFeature:
                    strError = "Unmanaged Feature Type";
                    break;
                case ErrorCodesEnum.UnmanagedSurfaceFeature:
                    strError = "Unmanaged Surface Type";
                    break;
                case ErrorCodesEnum.MetilFromGuidImportError:
                    strError = "Metil From Guid Import Error";
                    break;
                case ErrorCodesEnum.AnaysisFromGuidImportError:
                    strError = "Analysis From Guid Import Error";
                    break;
                case ErrorCodesEnum.MetilFromFileImportError:
                    strError = "Metil From File Import Error";
                    break;
                case ErrorCodesEnum.AnalysisFromFileImportError:
                    strError = "Analysis From File Import Error";
                    break;
                case ErrorCodesEnum.ProbeListAsyncImportError:
                    strError = "Probe List Async Import Error";
                    break;
                case ErrorCodesEnum.MoveToSafePositionError:
                    strError = "Move To Safe Position Error";
                    break;
                case ErrorCodesEnum.MetilDocumentNullError:
                    strError = "Metil Document Null Error";
                    break;
                case ErrorCodesEnum.AnalysisDocumentNullError:
                    strError = "Analysis Document Null Error";
                    break;
                case ErrorCodesEnum.MetilEmptyError:
                    strError = "Metil Document Empty Error";
                    break;
                case ErrorCodesEnum.AnalysisEmptyError:
                    strError = "Analysis Document Empty Error";
                    break;
                case ErrorCodesEnum.ActiveProgramError:
                    strError = "No Active Program Error";
                    break;
                case ErrorCodesEnum.GDTStandardError:
                    strError = "GDT Standard is not ASME";
                    break;

                default:
                    strError = "Metil Import Error";
                    break;
            }

            return strError;
        }
        #endregion
    }
}
