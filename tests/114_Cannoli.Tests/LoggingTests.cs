using System;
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
        var memory = new MemoryTarget { Layout = "${level}|${logger}|${message}|${exception:format=Message}" };
        var config = new LoggingConfiguration();
        config.AddRuleForAllLevels(memory);
        LogManager.Configuration = config;

        var logger = NLoggerAdapter.GetLogger("Cannoli.Tests");
        logger.Info("probe calibrated");
        Exception lostContact = new InvalidOperationException("no contact");
        logger.Error("probe lost", lostContact);

        Assert.Matches(@"^Info\|Cannoli\.Tests\|probe calibrated, LoggingTests\.cs:\d+\|$", memory.Logs[0]);
        Assert.Matches(@"^Error\|Cannoli\.Tests\|probe lost, LoggingTests\.cs:\d+\|no contact$", memory.Logs[1]);
    }
}
