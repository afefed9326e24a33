using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using BlueFire.Core.Data;
using LanreFen.A2M.API.Model;
using LanreFen.BlueFire.Core.Framework;
using LanreFen.BlueFire.Core.StatusObjects;

namespace LanreFen.A2M.API.Interfaces
{
    /// <summary>
    /// What a metrology application works with: connect to the automation system, the mirrored
    /// projects and the incoming measurements, the project lifecycle requests (load, save,
    /// unload, features, clean-up, exit) and the replies to them.
    /// </summary>
    public interface IMetrologyComponent : IDisposable
    {
        MetrologyProjects Projects { get; }
        MetrologyMeasurements Measurements { get; }
        bool CanRunMetrologyExternalComponent { get; }

        event EventHandler<EventArgs> OnCleanUp;
        event EventHandler<EventArgs> OnExit;
        event EventHandler<SaveEventArgs> OnSave;
        event EventHandler<LoadEventArgs> OnLoad;
        event EventHandler<EventArgs> OnLoadFinished;
        event EventHandler<EventArgs> OnUnload;
        event EventHandler<EventArgs> OnFeaturesRequest;

        Task<Success> Connect(CancellationToken token);
        void Notify(StatusObject status);
        void SetLoadFinished();
        void SetLoadFinished(Success success);
        void SetMeasurementRoutineExecutionFinished(Success success);
        void SetUnloadFinished(Success success);
        void SetFeaturesRequestFinished(Success success);
        void StopExecution(string reason);
        void Save(string fileName);
        void SetLoadingStart(string fileName, Dictionary<string, object> extraParameters = null);
    }

    /// <summary>
    /// Turns an automation data item into its metrology model object.
    /// </summary>
    public interface IMetrologyConverter
    {
        bool TryConvert(Item dataItem, out MetrologyItem metrologyItem);
    }

    /// <summary>
    /// The measurement, scan and program notifications raised to the application.
    /// </summary>
    public interface IMetrologyMeasurements
    {
        event EventHandler<MeasurementPointEventArgs> OnMeasurementPoint;
        event EventHandler<MeasurementPointsEventArgs> OnMeasurementPoints;
        event EventHandler<MeasurementStreamPointsEventArgs> OnMeasurementStreamPoints;
        event EventHandler<MeasurementLinesEventArgs> OnMeasurementLines;
        event EventHandler<EventArgs> OnScanStarted;
        event EventHandler<EventArgs> OnScanFinished;
        event EventHandler<EventArgs> OnProgramStarted;
        event EventHandler<EventArgs> OnProgramFinished;
        event EventHandler<MeasureStaticPointsEventArgs> OnMeasureStaticPoint;
    }
}
