/*
 * Asynchronous contract for driving a metrology application. StartScan and EndScan both take a
 * copId that pairs a scan's start with its end, and AddLine passes single lines with their
 * tracker, scan info and initial part transform. ProgramStarted and ProgramFinished do the same
 * for programs, and Close ends the session.
 */
using BlueFire.Core.Data.Measurements.Data;
using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Math;
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;
using LanreFen.BlueFire.Core.Data;
using BlueFire.Core.Data.Metrology.Configurations;

namespace BlueFire.Core.Data.Metrology
{
    /// <summary>
    /// metrology application data manager.
    /// </summary>
    public interface IMetrologyManager
    {
        #region Properties

        bool IsMetrologyRunning { get; }

        #endregion
        Task Close();

        Task StartScan(string copId, MetrologyScanningParams metrologyScanningParams);

        Task AddLine(Guid trackerId, MeasuredLine line, ScanInfo scanInfo, Transform partInitialTransform);

        Task EndScan(string copId);

        Task ProgramStarted(bool createNewPiece, IDictionary<string, string> metadata);

        /// <summary>
        /// The only call here that returns a bool result and accepts a cancellation token.
        /// </summary>
        Task<bool> ProgramFinished(bool saveProject, CancellationToken token);
    }
}
