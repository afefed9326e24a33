using System;
using System.Collections.Generic;
using System.Threading;
using smartVIS3DRemote;

namespace cliext.Tests
{
    // The native host as a program of its own (the test's child process): it opens the session (no bridge function
    // connects), calls the flat functions and prints what it sees, a line each: the status codes and the values read.
    public static class Caller
    {
        public static unsafe int Main()
        {
            int resultReady = 0;
            Print("open", ProxyRef.Instance.ServerCfgProxy.InitializeSmartRemoteProxy("127.0.0.1", "cell.cfg", null, null), Module1.IsServerConfigInitialized());
            Module1.SetEventHandles(&resultReady, null);

            int set = Module1.SetLuminousIntensity(42);
            ProxyRef.LightCfgProxy.GetLuminousIntensity(out uint intensity);
            Print("light", set, intensity);
            QualityMethodID quality = 0;
            Print("quality", Module1.ChangeQualityMethod((QualityMethodID)2), Module1.GetUsedQualityMethodIntoPointer(&quality), (int)quality);

            uint x, y, w, h;
            Print("aoi", Module1.GetAoi(&x, &y, &w, &h), x, y, w, h);
            Print("aoi", Module1.SetCameraAoi(16, 8, 640, 480), Module1.GetAoi(&x, &y, &w, &h), x, y, w, h);
            // The sensor has no AOI limits: its error code comes back, its message is kept in the error map.
            uint a, b, c, d, e, f, g;
            Print("limits", Module1.GetAoiIncrementsAndLimits(&a, &b, &c, &d, &e, &f, &g, &h), ((IDictionary<uint, string>)ProxyRef.Instance.ErrorMap)[0x2001]);
            // A null output pointer is refused before the sensor is asked.
            Print("null", Module1.GetAoi(&x, &y, null, &w));

            // The host waits for the result-ready event (a word set to 1), then reads the result.
            Print("measure", Module1.ExecuteMeasurementAndGetImageSize(false));
            for (int i = 0; i < 100 && Volatile.Read(ref resultReady) == 0; i++)
                Thread.Sleep(100);
            ProxyRef.DatProxy.GetMeasurementResultData(out float[] heights, out float[] _, 2, 1, out float _);
            Print("result", resultReady, string.Join(" ", heights));

            Print("close", Module1.DeInitServerConfig(), Module1.IsServerConfigInitialized());
            // The link is gone: the transport status.
            Print("gain", Module1.SetCameraGain(3));
            return 0;
        }

        private static void Print(params object[] values) => Console.WriteLine(string.Join(" ", values));
    }
}
