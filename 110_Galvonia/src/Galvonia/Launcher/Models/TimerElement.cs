/*
 * Wraps a TimeSpan so that timer durations can be read from configuration through
 * TimerElementConverter.
 */
using System;
using System.ComponentModel;
using Galvonia.Launcher.Utilities;

namespace Galvonia.Launcher.Models
{
    [TypeConverter(typeof(TimerElementConverter))]
    public class TimerElement
    {
        public TimeSpan TimeSpan { get; set; }
    }
}
