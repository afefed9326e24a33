using System.Collections.Generic;
using smartVIS3DRemote;
using WLISensor;
using Xunit;

namespace cliext.Tests
{
    // The test plays the native host: it opens the session (no bridge function connects) and calls the flat
    // functions, reading their status codes.
    public class BridgeTests
    {
        [Fact]
        public unsafe void FlatFunctions_ReturnStatusCodes()
        {
            using (var sensor = new SensorServer())
            {
                Assert.True(ProxyRef.Instance.ServerCfgProxy.InitializeSmartRemoteProxy("127.0.0.1", "cell.cfg", null, null));
                Assert.True(Module1.IsServerConfigInitialized());

                Assert.Equal(0, Module1.SetLuminousIntensity(42));
                ProxyRef.LightCfgProxy.GetLuminousIntensity(out uint intensity);
                Assert.Equal(42u, intensity);

                // The sensor has no AOI limits set: its error code comes back, its message is kept in the error map.
                uint a, b, c, d, e, f, g, h;
                Assert.Equal((int)SensorServer.NotSetError, Module1.GetAoiIncrementsAndLimits(&a, &b, &c, &d, &e, &f, &g, &h));
                Assert.Contains(SensorServer.ErrorTexts[SensorServer.NotSetError], ((IDictionary<uint, string>)ProxyRef.Instance.ErrorMap)[SensorServer.NotSetError]);

                // A null output pointer is refused before the sensor is asked.
                Assert.Equal(805335050, Module1.GetAoi(&a, &b, null, &d));

                Assert.Equal(0, Module1.DeInitServerConfig());
                Assert.False(Module1.IsServerConfigInitialized());

                // The link is gone: the transport status.
                Assert.Equal(-16777216, Module1.SetCameraGain(3));
            }
        }
    }
}
