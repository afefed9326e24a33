/*
 * Describes a schedule with a read-only identity, a settable name and description, a list of
 * available time spans and one active span; each time span pairs an id and description with a
 * TimeSpan duration.
 */
#region using
using System;
using System.Collections.Generic;
#endregion

namespace Honeycomb.Sdk.v1_2.Adapter.Schedule
{
    public interface ISchedule
    {
        string Identity { get; }

        string Name { get; set; }

        string Description { get; set; }

        IList<IScheduleTimeSpan> AvailableTimeSpans { get; set; }

        IScheduleTimeSpan ActiveTimeSpan { get; set; }
    }

    public interface IScheduleTimeSpan
    {
        string Id { get; set; }

        string Description { get; set; }

        TimeSpan TimeSpan { get; set; }
    }
}
