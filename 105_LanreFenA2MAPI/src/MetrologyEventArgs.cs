/*
 * Event data for the metrology component's lifecycle and measurement events, one class per payload
 * shape, each deriving from EventArgs. Load, save and static-point arguments have settable
 * properties and are filled in after construction; the status and measurement arguments take
 * everything in their constructor and expose it read-only.
 */
using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.StatusObjects;
using LanreFen.HW.TrackerServer;

namespace LanreFen.A2M.API
{
    public class SaveEventArgs : EventArgs
    {
        public string Filename { get; set; }
    }

    public class LoadEventArgs : EventArgs
    {
        /// <summary>
        /// Nothing here sets ExtraParameters, so it stays null unless the raiser assigns it.
        /// </summary>
        public string Filename { get; set; }
        public Dictionary<string, object> ExtraParameters { get; set; }
    }

    /// <summary>
    /// The status that came with a load-finished notification.
    /// </summary>
    public class StatusEventArgs : EventArgs
    {
        public StatusEventArgs(StatusObject status)
        {
            Status = status;
        }

        public StatusObject Status { get; }
    }

    public class MeasurementPointEventArgs : EventArgs
    {
        public MeasurementPointEventArgs(IMeasurementInfo info, MeasurementPoint point)
        {
            Info = info;
            Point = point;
        }

        public IMeasurementInfo Info { get; }
        public MeasurementPoint Point { get; }
    }

    public class MeasurementStreamPointsEventArgs : EventArgs
    {
        /// <summary>
        /// The list is stored by reference, not copied, so later changes by the raiser are visible
        /// to handlers.
        /// </summary>
        public MeasurementStreamPointsEventArgs(IMeasurementInfo info, List<MeasurementPoint> points)
        {
            Info = info;
            Points = points;
        }

        public IMeasurementInfo Info { get; }
        public List<MeasurementPoint> Points { get; }
    }

    public class MeasurementPointsEventArgs : EventArgs
    {
        /// <summary>
        /// Points is kept as given; if it is a lazy query, each enumeration by a handler runs it
        /// again.
        /// </summary>
        public MeasurementPointsEventArgs(IMeasurementInfo info, IEnumerable<Point> points)
        {
            Info = info;
            Points = points;
        }

        public IMeasurementInfo Info { get; }
        public IEnumerable<Point> Points { get; }
    }

    /// <summary>
    /// Scan lines, each a list of (compensated) points.
    /// </summary>
    public class MeasurementLinesEventArgs : EventArgs
    {
        public MeasurementLinesEventArgs(IMeasurementInfo info, List<List<Point>> lines)
        {
            Info = info;
            Lines = lines;
        }

        public IMeasurementInfo Info { get; }
        public List<List<Point>> Lines { get; }
    }

    public class MeasureStaticPointsEventArgs : EventArgs
    {
        public MeasureStaticPointResult MeasureResult { get; set; }
    }
}
