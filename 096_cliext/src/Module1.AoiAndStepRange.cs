// What Module1 calls and the decompiled file lacks: kernel32's SetEvent, and the bodies behind GetAoi*,
// GetProcessingStepRange (the Query* functions), written like the other wrappers: one proxy call, its outcome as 0,
// -16777216 (no link), the server's code (recorded in the error map) or -1.
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using smartVIS3DRemote;
using SmartRemoteProxy;
using cliext;
using cliext.impl;
using Microsoft.VisualC.StlClr;

[assembly: InternalsVisibleTo("096_cliext.Tests")]

internal partial class Module1
{
	/// <summary>
	/// Win32 SetEvent on a raw event handle returns nonzero on success and zero on failure.
	/// </summary>
	[DllImport("kernel32")]
	internal unsafe static extern int SetEvent(void* hEvent);

	/// <summary>
	/// Runs one proxy call and turns its outcome into a code: 0 on success, -16777216 for a
	/// data-transfer failure, the server's own code for a server error, and -1 for anything else.
	/// ProxyRef.Instance is read first, so a failure to reach it is mapped the same way.
	/// </summary>
	private static int Outcome(Action call)
	{
		try
		{
			_ = ProxyRef.Instance;
			call();
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			// The server's code and message go into the proxy's error map before the code is
			// returned. The uint is cast without a check, so a code above int.MaxValue, such as
			// 0x80000001, comes back negative as -2147483647.
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			return (int)serverResponseErrorException.ServerExceptionCode;
		}
		catch (Exception)
		{
			return -1;
		}
		return 0;
	}

	internal unsafe static int QueryAoiIncrementsAndLimits(uint* pAOIXOffsetIncrement_p, uint* pAOIYOffsetIncrement_p, uint* pAOIWidthIncrement_p, uint* pAOIHeightIncrement_p, uint* pAOIWidthMinimum_p, uint* pAOIWidthMaximum_p, uint* pAOIHeightMinimum_p, uint* pAOIHeightMaximum_p)
	{
		uint xInc = 0, yInc = 0, wInc = 0, hInc = 0, wMin = 0, wMax = 0, hMin = 0, hMax = 0;
		int result = Outcome(() => ProxyRef.CameraCfgProxy.GetCameraAOISettingLimits(out xInc, out yInc, out wInc, out hInc, out wMin, out wMax, out hMin, out hMax));
		// The outputs are gathered in locals and written through the pointers only when the call
		// succeeded, so on any failure the caller's memory is left as it was.
		if (result == 0)
		{
			*pAOIXOffsetIncrement_p = xInc; *pAOIYOffsetIncrement_p = yInc; *pAOIWidthIncrement_p = wInc; *pAOIHeightIncrement_p = hInc;
			*pAOIWidthMinimum_p = wMin; *pAOIWidthMaximum_p = wMax; *pAOIHeightMinimum_p = hMin; *pAOIHeightMaximum_p = hMax;
		}
		return result;
	}

	internal unsafe static int QueryAoi(uint* pAOIXOffset_p, uint* pAOIYOffset_p, uint* pAOIWidth_p, uint* pAOIHeight_p)
	{
		uint x = 0, y = 0, w = 0, h = 0;
		int result = Outcome(() => ProxyRef.CameraCfgProxy.GetCameraAOI(out x, out y, out w, out h));
		if (result == 0)
		{
			*pAOIXOffset_p = x; *pAOIYOffset_p = y; *pAOIWidth_p = w; *pAOIHeight_p = h;
		}
		return result;
	}

	internal unsafe static int QueryProcessingStepRange(int* pProcessingStepMinimum_p, int* pProcessingStepMaximum_p)
	{
		int min = 0, max = 0;
		// Same pattern, for the high-precision processing-step range.
		int result = Outcome(() => ProxyRef.MeasurementCfgProxy.GetHighPrecisionModeProcessingStepsRange(out min, out max));
		if (result == 0)
		{
			*pProcessingStepMinimum_p = min; *pProcessingStepMaximum_p = max;
		}
		return result;
	}
}
