using System.Diagnostics;
using System.Threading.Tasks;
using WLIRemote;
using WLISensor;
using Xunit;

namespace cliext.Tests
{
    public class BridgeTests
    {
        // The native host (Caller, in a process of its own) opens a session on the sensor, sets and reads values and
        // the area of interest, measures, receives the result-ready signal and the result, and closes. The process
        // must end by itself with 0: a fault on the data threads (result-ready, close) ends it otherwise.
        [Fact]
        public async Task HostSession_SetsMeasuresAndCloses()
        {
            using (var sensor = new SensorServer())
            {
                var result = new DataResponse { DataFieldsWidth = 2, DataFieldsHeight = 1 };
                result.HeightData.Add(new[] { 1.5f, 2.5f });
                sensor.SetResult(DataRequest.Types.ValueType.GetMeasurementResultData, result);

                var info = new ProcessStartInfo("mono", "\"" + typeof(Caller).Assembly.Location + "\"")
                    { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
                using (var caller = Process.Start(info))
                {
                    var errors = caller.StandardError.ReadToEndAsync();
                    string output = caller.StandardOutput.ReadToEnd();
                    Assert.True(caller.WaitForExit(60000));
                    Assert.True(caller.ExitCode == 0, output + await errors);
                    Assert.Equal(new[]
                    {
                        "open True True",
                        "light 0 42",
                        "quality 0 0 2",
                        "aoi 0 0 0 1280 1024",
                        "aoi 0 0 16 8 640 480",
                        "limits 8193 Received Error response from server : " + SensorServer.ErrorTexts[SensorServer.NotSetError] + " (CConfReq/AoiSettings)",
                        "null 805335050",
                        "measure 0",
                        "result 1 1.5 2.5",
                        "close 0 False",
                        "gain -16777216",
                    }, output.TrimEnd().Split('\n'));
                }
            }
        }
    }
}
