using System.Linq;
using System.Threading;
using SmartRemoteProxy;
using WLIRemote;
using WLISensor;
using Xunit;

namespace SmartRemoteProxy.Tests
{
    // The sensor's ports are fixed: the tests of this class run one after another, each against its own loopback sensor stand-in.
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

                // The camera's image of its area of interest arrives on the image data link.
                camera.SetCameraAOI(10, 20, 4, 2);
                data.GetCameraImageData(out byte[] image);
                Assert.Equal(new byte[] { 30, 31, 32, 33, 31, 32, 33, 34 }, image);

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

        [Fact]
        public void ReusedRequests_SendOnlyTheValuesOfTheirCall()
        {
            using (var sensor = new SensorServer())
            {
                var server = new ServerConfigProxy();
                Assert.True(server.InitializeSmartRemoteProxy("127.0.0.1", "cell.cfg", null, null));

                // A second calibration start sends its own four file names, not those of the first as well.
                var calibration = new CalibrationConfigProxy();
                calibration.InitializeLateralResolutionCalibration(null, null, "lateral", "steps", "positions", "distances");
                calibration.InitializeFlatnessCalibration(null, "flatness", "fsteps", "fpositions", "fdistances", true);
                var flatness = (CalibrationConfigRequest)sensor.Stored(WLIRequest.RequestOneofCase.CalibConfReq, CalibrationConfigRequest.Types.ValueType.InitFlatnessCalib);
                Assert.Equal(new[] { "flatness", "fsteps", "fpositions", "fdistances" }, flatness.FileNames);

                // A two-axis move the sensor refuses leaves no target behind for the next one.
                var stage = new PositioningStageConfigProxy();
                sensor.FailNext(WLIRequest.RequestOneofCase.PosStageConfReq, PositioningStageConfigRequest.Types.ValueType.MoveXYAxis, SensorServer.NotSetError);
                Assert.Throws<ServerResponseErrorException>(() => stage.MoveSoftwareControllableXYAxisToPosition(1, 2));
                stage.MoveSoftwareControllableXYAxisToPosition(3, 4);
                var move = (PositioningStageConfigRequest)sensor.Stored(WLIRequest.RequestOneofCase.PosStageConfReq, PositioningStageConfigRequest.Types.ValueType.MoveXYAxis);
                Assert.Equal(new[] { 3.0, 4.0 }, move.RepeatedDoubleValue);

                server.DeInit();
            }
        }

        [Fact]
        public void ClearFrameBuffer_LeavesTheSharedRequestToTheCallHoldingTheLock()
        {
            using (var sensor = new SensorServer())
            {
                var server = new ServerConfigProxy();
                Assert.True(server.InitializeSmartRemoteProxy("127.0.0.1", "cell.cfg", null, null));
                var camera = new Camera();
                var clear = new Thread(camera.ClearFrameBuffer);
                lock (Camera.Lock)
                {
                    // While another call holds the lock, the clear waits and leaves the request as that call set it.
                    clear.Start();
                    Assert.False(clear.Join(500));
                    Assert.Null(camera.Request.CConfReq);
                }
                Assert.True(clear.Join(5000));
                Assert.Equal("set CConfReq/ClearFrameBuffer", sensor.Log.Last());
                server.DeInit();
            }
        }

        [Fact]
        public void GetCameraImageColorDepthSettings_GivesTheDepthAndShiftTheSensorPacks()
        {
            using (var sensor = new SensorServer())
            {
                var server = new ServerConfigProxy();
                Assert.True(server.InitializeSmartRemoteProxy("127.0.0.1", "cell.cfg", null, null));
                // A 12-bit camera whose pixels are shifted right by 4 for 8 bits: the sensor packs them as 12004.
                var camera = new Camera();
                camera.SetOnSensor(CameraConfigRequest.Types.ValueType.Bpp, 12004);
                camera.GetCameraImageColorDepthSettings(out uint depth, out uint shift);
                Assert.Equal(12u, depth);
                Assert.Equal(4u, shift);
                server.DeInit();
            }
        }

        private class Camera : CameraConfigProxy
        {
            public static object Lock => m_Lock;
            public WLIRequest Request => m_WLIRequest;

            // A value of the sensor's that this proxy only reads.
            public void SetOnSensor(CameraConfigRequest.Types.ValueType type, uint value)
            {
                m_WLIRequest.CConfReq = new CameraConfigRequest { Getorset = CameraConfigRequest.Types.GetOrSet.Set, TypeOfValue = type, Value = value };
                SendRequestAndGetResponse();
            }
        }

        [Fact]
        public void DeInit_EndsTheDataThreadsBeforeAndAfterTheSensorConnects()
        {
            using (var sensor = new SensorServer())
            {
                var server = new ServerConfigProxy();
                var data = new DataProxy();
                int resultsReady = 0;
                data.OnMeasDataReady += sender => resultsReady++;

                // A refused INIT connects no data link: DeInit still ends the threads that wait for one.
                sensor.FailNext(WLIRequest.RequestOneofCase.ServerConfReq, ServerConfigRequest.Types.ValueType.Init, SensorServer.NotSetError);
                Assert.Throws<ServerResponseErrorException>(() => server.InitializeSmartRemoteProxy("127.0.0.1", "cell.cfg", null, null));
                server.DeInit();

                // Init again: the sensor closing the data links at DeInit is no result-ready signal.
                Assert.True(server.InitializeSmartRemoteProxy("127.0.0.1", "cell.cfg", null, null));
                server.DeInit();
                Assert.Equal(0, resultsReady);
            }
        }
    }
}
