/*
 * Sends events, requests and dependency timings to Application Insights and traces event and
 * request names through NLog. A single long-running operation id, set by StartOperation and
 * cleared by EndOperation, is shared state. The two-argument DependencyOperationAsync refuses to
 * run without it, and the three-argument overload uses it as the parent id of each dependency it
 * records. The other dependency overloads take explicit operation and parent ids. Every dependency
 * wrapper stops its operation in a finally block, so telemetry is closed even when the wrapped
 * action throws.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using CyteTix.Extensions;
using Microsoft.ApplicationInsights;
using Microsoft.ApplicationInsights.DataContracts;
using Microsoft.ApplicationInsights.Extensibility;
using NLog;
using ITelemetryClient = Honeycomb.Sdk.v1_2.Analytics.ITelemetryClient;

namespace CyteTix.Services.Analytics
{
    public class AnalyticTelemetryClient : ITelemetryClient
    {
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();
        private readonly TelemetryClient _client;
        /// <summary>
        /// Null until StartOperation runs, and null again after EndOperation.
        /// </summary>
        private string _longOperationId;

        private string InstrumentationKey { get; }

        public AnalyticTelemetryClient()
        {
            InstrumentationKey = "<instrumentation-key>";
            _client = new TelemetryClient { InstrumentationKey = InstrumentationKey };
            // The key is also set on the active global configuration, so telemetry built from that
            // configuration carries it as well.
            TelemetryConfiguration.Active.InstrumentationKey = InstrumentationKey;
        }

        public void TrackEvent(string i_Name, IDictionary<string, string> i_ApplicationInsightsProperties, IDictionary<string, double> i_ApplicationInsightsMeasurements)
        {
            Logger.Trace(i_Name);
            _client.TrackEvent(i_Name, i_ApplicationInsightsProperties, i_ApplicationInsightsMeasurements);
        }

        public void TrackRequest(string i_Name, DateTimeOffset i_StartTime, TimeSpan i_Duration)
        {
            Logger.Trace(i_Name);
            // Always reported with response code "OK" and success true.
            _client.TrackRequest(i_Name, i_StartTime, i_Duration, "OK", true);
        }

        public void TrackRequestTime(Action i_Action, string i_Message, string i_OperationId, string i_ParentOperationId)
        {
            // Timing uses wall-clock DateTime.Now; the request is recorded in finally, so it is
            // logged as successful even when the action throws, and the exception still
            // propagates.
            var start = DateTime.Now;
            try
            {
                i_Action.Invoke();
            }
            finally
            {
                var duration = (DateTime.Now - start);
                _client.TrackRequest(i_Message, start, duration, "OK", true);
            }
        }

        public void StartOperation(bool i_Force)
        {
            // An existing id is kept unless forced: a second StartOperation(false) reuses the
            // first GUID, while StartOperation(true) replaces it.
            if (_longOperationId.IsNullOrEmpty() || i_Force)
            {
                _longOperationId = Guid.NewGuid().ToString();
            }
        }

        public void EndOperation()
        {
            _longOperationId = null;
        }

        public void DependencyOperation(Action i_Action, string i_Message, string i_OperationId, string i_ParentOperationId)
        {
            {
                var currentLongRunningOperation = _client.StartOperation<DependencyTelemetry>(i_Message, i_OperationId, i_ParentOperationId);
                try
                {
                    i_Action.Invoke();
                }                              
                finally
                {
                    _client.StopOperation(currentLongRunningOperation);
                }
            }
        }

        public async Task DependencyOperationAsync(Func<Task> i_Action, string i_Message)
        {
            // Guard: StartOperation must come first so the dependency has a parent id.
            if (_longOperationId.IsNullOrEmpty())
                throw new Exception("Called DependencyOperationAsync without calling StartOperation() first when attempting (" + i_Message + ")");
            // Resolves to the three-argument overload, so the message serves as both the
            // dependency type and its name.
            await DependencyOperationAsync(i_Action, i_Message, i_Message);
        }

        public async Task DependencyOperationAsync(Func<Task> i_Action, string i_Name, string i_Message)
        {
            // Each dependency gets a fresh operation id, and its parent is the long operation id
            // or, when none is set, a fresh unrelated GUID.
            var dt = new DependencyTelemetry
            {
                Name = i_Message,
                Context = { InstrumentationKey = InstrumentationKey, Operation = { Id = Guid.NewGuid().ToString(), ParentId = _longOperationId ?? Guid.NewGuid().ToString() } },
                Type = i_Name,
                Data = i_Message
            };
            var longRunningOpperation = _client.StartOperation(dt);
            try
            {
                await i_Action.Invoke();
            }
            finally
            {
                _client.StopOperation(longRunningOpperation);
            }
        }

        /// <summary>
        /// The asynchronous form of DependencyOperation: the operation is stopped when the action's
        /// task ends, also when it throws.
        /// </summary>
        public async Task DependencyOperationAsync(Func<Task> i_Action, string i_Message, string i_OperationId, string i_ParentOperationId)
        {
            var currentLongRunningOperation = _client.StartOperation<DependencyTelemetry>(i_Message, i_OperationId, i_ParentOperationId);
            try
            {
                await i_Action.Invoke();
            }
            finally
            {
                _client.StopOperation(currentLongRunningOperation);
            }
        }

        /// <summary>
        /// Same pattern as the non-generic overload, but passes the action's result back to the
        /// caller.
        /// </summary>
        public async Task<T> DependencyOperationAsync<T>(Func<Task<T>> i_Action, string i_Message, string i_OperationId, string i_ParentOperationId)
        {
            var currentLongRunningOperation = _client.StartOperation<DependencyTelemetry>(i_Message, i_OperationId, i_ParentOperationId);
            try
            {
                return await i_Action.Invoke();
            }
            finally
            {
                _client.StopOperation(currentLongRunningOperation);
            }
        }

        public void Flush()
        {
            // Pushes buffered telemetry out now instead of waiting for the channel's own schedule.
            _client.Flush();
        }
    }
}
