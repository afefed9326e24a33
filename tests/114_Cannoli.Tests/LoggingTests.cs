/*
 * Routes NLog output to a MemoryTarget in each test by replacing LogManager.Configuration, then
 * checks how NLoggerAdapter formats messages and when TimeAudit logs a duration. NLog's
 * configuration, ThrowExceptions and TimeAudit's settings are global, so each test sets its own
 * configuration and restores the flags in finally.
 */
using System;
using System.Text.RegularExpressions;
using System.Threading;
using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Logging;
using NLog;
using NLog.Config;
using NLog.Targets;
using Xunit;

public class LoggingTests
{
    [Fact]
    public void NLoggerAdapterWritesThroughNLogWithTheCallerLocation()
    {
        // Fields are separated by '|', with the exception message last, which the patterns below
        // match.
        var memory = new MemoryTarget { Layout = "${level}|${logger}|${message}|${exception:format=Message}" };
        var config = new LoggingConfiguration();
        config.AddRuleForAllLevels(memory);
        LogManager.Configuration = config;

        var logger = NLoggerAdapter.GetLogger("Cannoli.Tests");
        logger.Info("probe calibrated");
        Exception lostContact = new InvalidOperationException("no contact");
        logger.Error("probe lost", lostContact);

        // The adapter adds ", LoggingTests.cs:<line>" to the message; with no exception the last
        // field is empty.
        Assert.Matches(@"^Info\|Cannoli\.Tests\|probe calibrated, LoggingTests\.cs:\d+\|$", memory.Logs[0]);
        Assert.Matches(@"^Error\|Cannoli\.Tests\|probe lost, LoggingTests\.cs:\d+\|no contact$", memory.Logs[1]);
    }

    [Fact]
    public void NLoggerAdapterWithACallingTypeLogsUnderItsNameWhenNLogThrowsExceptions()
    {
        var memory = new MemoryTarget { Layout = "${level}|${logger}|${message}" };
        var config = new LoggingConfiguration();
        config.AddRuleForAllLevels(memory);
        LogManager.Configuration = config;

        // With ThrowExceptions on, a failure inside NLog during this call throws and fails the
        // test instead of being ignored.
        LogManager.ThrowExceptions = true;
        try
        {
            NLoggerAdapter.GetLogger("Cannoli.Tests.Typed", typeof(LoggingTests)).Info("probe homed");
        }
        finally
        {
            LogManager.ThrowExceptions = false;
        }

        // The logger name is the string that was passed in, not the name of the calling type.
        Assert.Matches(@"^Info\|Cannoli\.Tests\.Typed\|probe homed", memory.Logs[0]);
    }

    [Fact]
    public void TimeAuditLogsTheWholeDurationOfAnActionLongerThanOneSecond()
    {
        var memory = new MemoryTarget { Layout = "${message}" };
        var config = new LoggingConfiguration();
        config.AddRuleForAllLevels(memory);
        LogManager.Configuration = config;

        TimeAudit.Logger = NLoggerAdapter.GetLogger("Cannoli.Tests.TimeAudit");
        TimeAudit.EnableLogging = true;
        try
        {
            // 1200 ms is more than the one-second threshold, so the duration is logged.
            TimeAudit.Time(() => Thread.Sleep(1200), "scan");
        }
        finally
        {
            TimeAudit.EnableLogging = false;
        }

        // The duration is parsed from "took\t<n>\tms" in the first line; the upper bound of 60000
        // allows for slow machines.
        var took = long.Parse(Regex.Match(memory.Logs[0], @"took\t(\d+)\tms").Groups[1].Value);
        Assert.InRange(took, 1200, 60000);
    }
}
