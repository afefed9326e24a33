/*
 * Relays measurement activity to subscribers through plain .NET events: single points, point
 * batches, streamed points, lines, scan and program start and finish, and static-point requests.
 * The constructor and every Fire method are internal, so only this assembly raises these events,
 * and each call passes this instance as the sender. With no subscribers, a call does nothing.
 */
using System;
using System.Collections.Generic;

using LanreFen.A2M.API.Interfaces;
using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.A2M.API.Model
  {
  public class MetrologyMeasurements : IMetrologyMeasurements
  {
    #region Public events
    public event EventHandler< MeasurementPointEventArgs > OnMeasurementPoint;
    public event EventHandler< MeasurementPointsEventArgs > OnMeasurementPoints;
    public event EventHandler< MeasurementStreamPointsEventArgs > OnMeasurementStreamPoints;
    public event EventHandler< MeasurementLinesEventArgs >    OnMeasurementLines;
    public event EventHandler< EventArgs > OnScanStarted;
    public event EventHandler< EventArgs > OnScanFinished;
    public event EventHandler< EventArgs > OnProgramStarted;
    public event EventHandler< EventArgs > OnProgramFinished;
    public event EventHandler< MeasureStaticPointsEventArgs > OnMeasureStaticPoint;
    #endregion
    #region CTors & Dtors
    internal MetrologyMeasurements() {}
    #endregion
    #region Private methods & Public methods
    /// <summary>
    /// Wraps the info and the point in new event args on each call.
    /// </summary>
    internal void FireMeasurementPoint(IMeasurementInfo info, MeasurementPoint point)
      {
      OnMeasurementPoint?.Invoke(this, new MeasurementPointEventArgs(info, point));
      }

    internal void FireMeasurementStreamPoints(IMeasurementInfo info, List< MeasurementPoint > points)
      {
      OnMeasurementStreamPoints?.Invoke(this, new MeasurementStreamPointsEventArgs(info, points));
      }
    internal void FireMeasurementPoints(IMeasurementInfo info, IEnumerable<Point> points)
      {
      OnMeasurementPoints?.Invoke(this, new MeasurementPointsEventArgs(info, points));
      }

    internal void FireMeasurementLines( MeasurementLinesEventArgs e)
      {
      OnMeasurementLines?.Invoke(this, e);
      }

    /// <summary>
    /// Handlers of the scan and program notifications receive null as their EventArgs.
    /// </summary>
    internal void FireScanStart(EventArgs e = null)
      {
      OnScanStarted?.Invoke(this, null);
      }
    internal void FireScanFinish(EventArgs e = null)
      {
      OnScanFinished?.Invoke(this, null);
      }

    internal void FireProgramStart(EventArgs e = null)
      {
      OnProgramStarted?.Invoke(this, null);
      }
    internal void FireProgramFinish(EventArgs e = null)
      {
      OnProgramFinished?.Invoke(this, null);
      }

    /// <summary>
    /// Unlike the point Fire methods, takes prepared event args and forwards them unchanged.
    /// </summary>
    internal void MeasureStaticPoints(MeasureStaticPointsEventArgs e)
      {
      OnMeasureStaticPoint?.Invoke(this, e);
      }
    #endregion
  }
  }
