using System.Linq;
using SmartRemoteProxy;
using WLIRemote;
using WLISensor;
using Xunit;

namespace SmartRemoteProxy.Tests
{
    // The sensor's ports are fixed: one test drives the whole session against the loopback sensor stand-in.
    public class SensorProxyTests
    {
        [Fact]
        public void Session_InitGetSetErrorsAndDeInit()
        {
            using (var sensor = new SensorServer())
            {
                var server = new ServerConfigProxy();
                var data = new DataProxy();
                Assert.True(server.InitializeSmartRemoteProxy("127.0.0.1", "cell.cfg", null, null));
                Assert.True(server.IsInit());
                Assert.Equal("cell.cfg", sensor.ConfigName);

                // A get/set per proxy: what is set is read back from the sensor.
                var light = new LightConfigProxy();
                light.SetLuminousIntensity(42);
                light.GetLuminousIntensity(out uint intensity);
                Assert.Equal(42u, intensity);

                var camera = new CameraConfigProxy();
                camera.SetCameraGain(7);
                camera.GetCameraGain(out uint gain);
                Assert.Equal(7u, gain);

                var measurement = new MeasurementConfigProxy();
                measurement.SetScanStepSizeMultiplierID(3);
                measurement.GetScanStepSizeMultiplierID(out uint multiplier);
                Assert.Equal(3u, multiplier);

                var procedures = new MeasProcedureConfigProxy();
                procedures.SelectMeasurementProcedure(2);
                procedures.GetMeasurementProcedureID(out uint procedure);
                Assert.Equal(2u, procedure);
                // Adding a procedure reads its id from the procedure answer (the stand-in answers 0).
                procedures.AddMeasurementProcedure("Flatness", out int added);
                Assert.Equal(0, added);

                var live = new LiveParameterProxy();
                live.GotoZpos(12.5);
                live.GetZpos(out double z);
                Assert.Equal(12.5, z);

                var scan = new ScanDeviceConfigProxy();
                scan.MoveToScanPosition(-4.25);
                scan.GetScanPosition(out double scanPosition);
                Assert.Equal(-4.25, scanPosition);

                var stage = new PositioningStageConfigProxy();
                stage.MoveSoftwareControllableXAxisToPosition(100.5);
                stage.GetXPositioningAxisCoordinate(out double x);
                Assert.Equal(100.5, x);

                var result = new DataResponse { HeightDataOffset = 0.5f, DataFieldsWidth = 2, DataFieldsHeight = 1 };
                result.HeightData.Add(new[] { 1f, 2f });
                result.QualityData.Add(new[] { 0.9f, 0.8f });
                sensor.SetResult(DataRequest.Types.ValueType.GetMeasurementResultData, result);
                data.GetMeasurementResultData(out float[] heights, out float[] quality, 2, 1, out float offset);
                Assert.Equal(new[] { 1f, 2f }, heights);
                Assert.Equal(new[] { 0.9f, 0.8f }, quality);
                Assert.Equal(0.5f, offset);

                // An error answer reaches the caller with its code, and the code's text can be asked for.
                var objective = new ObjectiveConfigProxy();
                var error = Assert.Throws<ServerResponseErrorException>(() => objective.GetObjectiveID(out uint _));
                Assert.Equal(SensorServer.NotSetError, error.ServerExceptionCode);
                server.GetErrorCodeDescription(SensorServer.NotSetError, out string text);
                Assert.Contains(SensorServer.ErrorTexts[SensorServer.NotSetError], text);

                server.DeInit();
                Assert.False(server.IsInit());
                Assert.Equal("server Close", sensor.Log.Last());
            }
        }
    }
}
