#region using
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
#endregion

namespace Honeycomb.Sdk.v1_2.Analytics
{
    /// <summary>
    /// Wraps Application Insights tracking for the SDK.
    /// </summary>
    public interface ITelemetryClient
    {
        /// <summary>
        /// Tracks an event with Application Insights.
        /// </summary>
        /// <param name="i_Name">The name of the event.</param>
        /// <param name="i_ApplicationInsightsProperties">The Application Insights properties.</param>
        /// <param name="i_ApplicationInsightsMeasurements">The Application Insights measurements.</param>
        void TrackEvent(string i_Name, IDictionary<string, string> i_ApplicationInsightsProperties = null, IDictionary<string, double> i_ApplicationInsightsMeasurements = null);

        /// <summary>
        /// Tracks a request with Application Insights.
        /// </summary>
        /// <param name="i_Name">The name of the request. Can group requests of the same type.</param>
        /// <param name="i_StartTime">The start time of the request.</param>
        /// <param name="i_Duration">The time it took for the request to be performed.</param>
        void TrackRequest(string i_Name, DateTimeOffset i_StartTime, TimeSpan i_Duration);

        /// <summary>
        /// Tracks an event done within HoneycombSDK with Application Insights
        /// </summary>
        /// <param name="i_Action">The action to be executed</param>
        /// <param name="i_Message">A message about the event being done</param>
        /// <param name="i_OperationId">The ID of this operation</param>
        /// <param name="i_ParentOperationId">The ID of the parent operation</param>
        void TrackRequestTime(Action i_Action, string i_Message, string i_OperationId = null, string i_ParentOperationId = null);

        /// <summary>
        /// Tracks the timing of an synchronous dependency operation and adds a dependency call to the application insight
        /// </summary>
        /// <param name="i_Action"></param>
        /// <param name="i_Message"></param>
        void DependencyOperation(Action i_Action, string i_Message, string i_OperationId = null, string i_ParentOperationId = null);

        /// <summary>
        /// Tracks the timing of an asynchronous dependency operation and adds a dependency call to the application insight
        /// </summary>
        /// <param name="i_Action"></param>
        /// <param name="i_Message"></param>
       Task DependencyOperationAsync(Func<Task> i_Action, string i_Message, string i_OperationId = null, string i_ParentOperationId = null);

        
        /// <summary>
        /// Same as the non-generic form, but passes the action's result through to the caller.
        /// </summary>
        Task<T> DependencyOperationAsync<T>(Func<Task<T>> i_Action, string i_Message, string i_OperationId = null, string i_ParentOperationId = null);

        /// <summary>
        /// Sends buffered telemetry, so call it before shutdown to keep pending items.
        /// </summary>
        void Flush();
    }
}
