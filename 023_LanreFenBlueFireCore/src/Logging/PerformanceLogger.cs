/*
 * Owns named performance meters in a dictionary and lets callers create, look up and remove them.
 * WasUpdated is raised only through PublishUpdate.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;

namespace LanreFen.BlueFire.Core.Logging
{
    public class PerformanceLogger : IPerformanceLogger
    {
        /// <summary>
        /// Builds a fresh list on each read, so callers cannot change the dictionary through it.
        /// </summary>
        public List<IPerformanceMeter> PerformanceMeters => _performanceMeters.Values.ToList();

        public event EventHandler WasUpdated;

        public PerformanceLogger()
        {
        }

        public PerformanceLogger(IConfiguration config)
        {
            _configuration = config;

        }

        public IPerformanceMeter CreatePerformanceMeter(string name)
        {
            // For a name that already exists, the existing meter is returned as is. Otherwise,
            // when a configuration was given, it decides whether the new meter collects data.
            if (!_performanceMeters.TryGetValue(name, out IPerformanceMeter meter))
            {
                meter = _configuration != null ? new PerformanceMeter(name, _configuration) : new PerformanceMeter(name);
                _performanceMeters.Add(name, meter);
            }

            return meter;
        }

        public bool TryGetPerformanceMeter(string name, out IPerformanceMeter meter)
        {
            return _performanceMeters.TryGetValue(name, out meter);
        }

        public void RemovePerformanceMeter(string name)
        {
            // Removing a name that is not present does nothing.
            _performanceMeters.Remove(name);
        }


        public void PublishUpdate()
        {
            WasUpdated?.Invoke(this, EventArgs.Empty);
        }

        private readonly Dictionary<string, IPerformanceMeter> _performanceMeters = new Dictionary<string, IPerformanceMeter>();
        private readonly IConfiguration _configuration;
    }
}
