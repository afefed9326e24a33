using BlueFire.Communication.Interfaces;
using BlueFire.Communication.Messaging;
using Common.Logging;
using LanreFen.BlueFire.Core.Services.Serialization;
using System;
using System.Collections.Generic;
using System.IO;

namespace BlueFire.Communication.Logging
{
    internal class EventLogger : IEventLogger
    {
        /// <summary>
        /// The file extension given to every event log this class creates.
        /// </summary>
        const string Extension = "bfelog";
        private readonly ISerializer _serializer;
        private readonly ILog _logger;
        private StreamWriter _writer;
        private bool _enalbed;

        public EventLogger(ISerializer serializer, ILog logger)
        {
            _serializer = serializer;
            _logger = logger;
        }

        private void OpenFile()
        {
            try
            {
                // Flushes and releases any previous writer before a new file is opened.
                if (_writer != null)
                {
                    _writer.Flush();
                    _writer.Close();
                    _writer.Dispose();
                } //end if

                // The file name comes from the local time of day with colons replaced, so two
                // enables within the same second open the same file. OpenOrCreate does not
                // truncate an existing file.
                var stream = File.Open($"EventLog_{DateTime.Now.ToLongTimeString().Replace(':', '-')}.{Extension}", FileMode.OpenOrCreate, FileAccess.Write);
                // The writer owns the stream and keeps it open for Log until the next OpenFile.
                _writer = new StreamWriter(stream);
            }
            catch (Exception ex)
            {
                // Failures are logged and not rethrown, so enabling logging never throws from
                // here.
                _logger.Error(f => f("Event log creation failed"), ex);
            } //end try
        }

        /// <summary>
        /// While enabled, appends the event to the log file as one serialized entry.
        /// </summary>
        public void Log(Event bfEvent) {
            if (!_enalbed || _writer == null || bfEvent == null)
                return;
            if (_serializer.TrySerialize(bfEvent, out var message))
            {
                _writer.WriteLine(message);
                _writer.Flush();
            }
        }

        public void Enable(bool enabled)
        {
            _enalbed = enabled;
            // Turning logging off closes the open log file, so it can be read (Load) meanwhile.
            if (enabled)
                OpenFile();
            else
            {
                _writer?.Dispose();
                _writer = null;
            }
        }

        public EventLog Load(string fileName)
        {
            List<Event> events;
            // A read that fails gives an empty log instead of throwing, so callers cannot tell a
            // failed read from an empty file.
            return _serializer.TryReadMultiEntryFile(out events, fileName) ? new EventLog(events) : new EventLog();
        }
    }
}
