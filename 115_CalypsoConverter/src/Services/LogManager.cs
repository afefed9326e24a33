/*
 * Writes one log line per call by chaining small write steps into a single multicast delegate. The
 * private constructor adds the steps in order: create the file if it is missing, open it for
 * append, then write the local time, a bar, the level name, a bar, the text and CRLF, and close
 * it. Calling WriteLog(content, type) runs the steps in that order, so each line looks like
 * "time|Info|text", and the file is opened and closed for every line.
 */
using System;
using System.Globalization;
using System.IO;
using System.Text;

namespace CalypsoConverter.Services
{
    public class LogManager : IDisposable
    {
        private readonly Type componentType;
        private readonly string logfile;
        /// <summary>
        /// Open only between openStream and closeStream within a single WriteLog call.
        /// </summary>
        private FileStream fs;

        /// <summary>
        /// A public delegate field, so callers invoke it like a method; the order in which steps
        /// are added sets the line format.
        /// </summary>
        public Log WriteLog;

        private LogManager()
        {
            WriteLog = prepareLogFile;
            WriteLog += openStream;
            WriteLog += appendLocalTime;
            WriteLog += appendSeparator;
            WriteLog += appendType;
            WriteLog += appendSeparator;
            WriteLog += appendContent;
            WriteLog += appendNewLine;
            WriteLog += closeStream;
        }

        /// <summary>
        /// Chains to the private constructor, which builds the WriteLog steps.
        /// </summary>
        public LogManager(Type type, string file) : this()
        {
            logfile = file;

            componentType = type;
        }

        /// <summary>
        /// Covers a stream left open when a step throws, since that stops the chain before
        /// closeStream; disposing a stream that is already closed has no further effect.
        /// </summary>
        public void Dispose()
        {
            fs?.Dispose();
            GC.SuppressFinalize(this);
        }

        private void prepareLogFile(string content, LogType type)
        {
            if (File.Exists(logfile))
            {
                return;
            }

            using (File.Create(this.logfile))
            {
            }
        }

        private void openStream(string content, LogType type)
        {
            // Append mode adds to the file that prepareLogFile made sure exists.
            fs = File.Open(logfile, FileMode.Append);
        }

        private void closeStream(string content, LogType type)
        {
            fs.Close();
            fs.Dispose();
        }

        private void appendLocalTime(string content, LogType type)
        {
            var date = DateTime.Now.ToLocalTime();
            // The invariant culture keeps the timestamp format the same whatever the machine's
            // language.
            string sDate = date.ToString(CultureInfo.InvariantCulture);
            byte[] data = Encoding.UTF8.GetBytes(sDate);
            fs.Write(data, 0, data.Length);
        }

        private void appendContent(string content, LogType type)
        {
            byte[] data = Encoding.UTF8.GetBytes(content);
            fs.Write(data, 0, data.Length);
        }

        private void appendComponentType(string content, LogType type)
        {
            byte[] data = Encoding.UTF8.GetBytes(componentType.ToString());
            fs.Write(data, 0, data.Length);
        }

        private void appendType(string content, LogType type)
        {
            string sType;
            switch (type)
            {
                case LogType.Trace:
                    sType = "Trace";
                    break;
                case LogType.Debug:
                    sType = "Debug";
                    break;
                case LogType.Info:
                    sType = "Info";
                    break;
                case LogType.Warn:
                    sType = "Warn";
                    break;
                case LogType.Error:
                    sType = "Error";
                    break;
                default:
                    // An unknown level writes a single space, so the line keeps both bars.
                    sType = " ";
                    break;
            }

            byte[] data = Encoding.UTF8.GetBytes(sType);
            fs.Write(data, 0, data.Length);
        }

        private void appendSeparator(string content, LogType type)
        {
            byte[] data = Encoding.UTF8.GetBytes("|");
            fs.Write(data, 0, data.Length);
        }

        private void appendNewLine(string content, LogType type)
        {
            byte[] data = Encoding.UTF8.GetBytes("\r\n");
            fs.Write(data, 0, data.Length);
        }
    }
}
