/*
 * Forwards single configuration, motion, camera, measurement and calibration requests to proxy
 * objects reached through ProxyRef, and turns their outcomes into integer status codes. Most
 * wrappers share one shape: read ProxyRef.Instance, fetch one proxy, make one call, then map the
 * outcome. A normal return gives 0, ProxyDataTransferException gives -16777216,
 * ServerResponseErrorException gives the server's own code, and any other exception gives -1.
 * Server errors are also recorded in ProxyRef.Instance.ErrorMap as a code/message pair, so the
 * message is kept after the status has been returned. Pointer getters check their output pointers
 * before handing off to query helpers, and the handle setters store raw pointers on the singleton
 * without a try block.
 */
using System;
using System.Runtime.InteropServices;
using smartVIS3DRemote;
using SmartRemoteProxy;
using cliext;
using cliext.impl;
using Microsoft.VisualC.StlClr;
using UserResponseType = SmartRemoteProxy.ServerConfigProxy.UserResponseType;
using CameraCfgProxy = SmartRemoteProxy.CameraConfigProxy;
using DatProxy = SmartRemoteProxy.DataProxy;
using LightCfgProxy = SmartRemoteProxy.LightConfigProxy;
using ObjectiveCfgProxy = SmartRemoteProxy.ObjectiveConfigProxy;
using MeasurementCfgProxy = SmartRemoteProxy.MeasurementConfigProxy;
using ScanDeviceCfgProxy = SmartRemoteProxy.ScanDeviceConfigProxy;
using LiveParamProxy = SmartRemoteProxy.LiveParameterProxy;
using MeasProcedureCfgProxy = SmartRemoteProxy.MeasProcedureConfigProxy;
using PositioningStageCfgProxy = SmartRemoteProxy.PositioningStageConfigProxy;
using CalibrationCfgProxy = SmartRemoteProxy.CalibrationConfigProxy;

internal partial class Module1
{
	/// <summary>
	/// Merges two responses with a bitwise OR of their underlying values. If the two values are 1
	/// and 2, the result is 3, and combining a value with itself returns it unchanged. Nothing
	/// checks that the combined value is a named member of UserResponseType.
	/// </summary>
	internal static UserResponseType CombineUserResponses(UserResponseType FirstUserResponseType_p, UserResponseType SecondUserResponseType_p)
	{
		return (UserResponseType)(FirstUserResponseType_p | SecondUserResponseType_p);
	}

	/// <summary>
	/// The U1 marshaling returns the bool as a single byte. IsInit's result is passed back as is,
	/// and there is no try block, unlike in the wrappers below. Any exception from reaching
	/// ProxyRef.Instance or from the proxy therefore propagates to the caller instead of becoming a
	/// status code.
	/// </summary>
	[return: MarshalAs(UnmanagedType.U1)]
	internal static bool IsServerConfigInitialized()
	{
		return ProxyRef.Instance.ServerCfgProxy.IsInit();
	}

	/// <summary>
	/// Reaches the server configuration proxy through the ProxyRef.Instance property, while the
	/// wrappers below fetch their proxies from static ProxyRef members. The catch chain here is the
	/// template that every following status-returning wrapper repeats clause for clause.
	/// </summary>
	internal static int DeInitServerConfig()
	{
		try
		{
			ProxyRef.Instance.ServerCfgProxy.DeInit();
		}
		catch (ProxyDataTransferException)
		{
			// A transfer failure is reported only by this fixed value. Nothing is written to
			// ErrorMap for it, so the caller gets no message to look up afterwards.
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			// The code and message are inserted into ErrorMap as a key/value pair built by
			// make_value, and the returned pair is discarded, so whether the entry was added is
			// never checked. If this insert throws, the catch (Exception) clause below does not
			// handle it, because sibling catch clauses do not cover each other, and the exception
			// reaches the caller.
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			// The uint code is cast to int in the default unchecked context, so any code above
			// 2147483647 comes back negative. For example, 4294967295 becomes -1, the same value
			// that the generic catch returns.
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			// Any other exception thrown inside the try, including one from reaching
			// ProxyRef.Instance, collapses to -1 and leaves no record in ErrorMap.
			int result = -1;
			return result;
		}
		// Reached only when DeInit returns without throwing. Every catch clause above returns, so
		// this line is the single success path.
		return 0;
	}

	/// <summary>
	/// Passes the minimum position straight to the scan device proxy. This method checks neither
	/// its range nor its order against the maximum lock, so only an exception thrown by the proxy
	/// can reject the value.
	/// </summary>
	internal static int LockScanRangeMinimumPosition(double ScanRangeMinimumPosition_p)
	{
		try
		{
			// Reads Instance and discards it, so that getter runs before the static
			// ScanDeviceCfgProxy is fetched. An exception from the getter lands in the catch
			// clauses below like any other.
			_ = ProxyRef.Instance;
			ScanDeviceCfgProxy scanDeviceCfgProxy = ProxyRef.ScanDeviceCfgProxy;
			scanDeviceCfgProxy.LockScanRangeMinimumPosition(ScanRangeMinimumPosition_p);
		}
		catch (ProxyDataTransferException)
		{
			// Same transfer-failure value as every other wrapper, so the caller cannot tell from
			// it which operation failed.
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Counterpart of the minimum lock for the upper end of the scan range. It forwards the value
	/// unchanged and maps the outcome in the same way.
	/// </summary>
	internal static int LockScanRangeMaximumPosition(double ScanRangeMaximumPosition_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			ScanDeviceCfgProxy scanDeviceCfgProxy = ProxyRef.ScanDeviceCfgProxy;
			scanDeviceCfgProxy.LockScanRangeMaximumPosition(ScanRangeMaximumPosition_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Releases only the minimum-position lock and leaves any maximum lock untouched.
	/// </summary>
	internal static int ReleaseScanRangeMinimumPositionLock()
	{
		try
		{
			_ = ProxyRef.Instance;
			ScanDeviceCfgProxy scanDeviceCfgProxy = ProxyRef.ScanDeviceCfgProxy;
			scanDeviceCfgProxy.ReleaseScanRangeMinimumPositionLock();
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Releases only the maximum-position lock through the scan device proxy. The minimum lock
	/// stays as it was.
	/// </summary>
	internal static int ReleaseScanRangeMaximumPositionLock()
	{
		try
		{
			_ = ProxyRef.Instance;
			ScanDeviceCfgProxy scanDeviceCfgProxy = ProxyRef.ScanDeviceCfgProxy;
			scanDeviceCfgProxy.ReleaseScanRangeMaximumPositionLock();
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Makes the proxy's own ReleaseScanRangeLock call rather than chaining the two single-bound
	/// releases above. One call produces one status.
	/// </summary>
	internal static int ReleaseScanRangeLock()
	{
		try
		{
			_ = ProxyRef.Instance;
			ScanDeviceCfgProxy scanDeviceCfgProxy = ProxyRef.ScanDeviceCfgProxy;
			scanDeviceCfgProxy.ReleaseScanRangeLock();
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Forwards a single scan-axis position as a double. Nothing here compares the value with a
	/// locked minimum or maximum.
	/// </summary>
	internal static int MoveToScanPosition(double ScanPosition_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			ScanDeviceCfgProxy scanDeviceCfgProxy = ProxyRef.ScanDeviceCfgProxy;
			scanDeviceCfgProxy.MoveToScanPosition(ScanPosition_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// The X, Y and Z single-axis moves differ only in which software-controllable axis method of
	/// the positioning stage proxy they call. The status reflects only whether that proxy call
	/// returned or threw.
	/// </summary>
	internal static int MoveXAxisToPosition(double TargetXPosition_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			PositioningStageCfgProxy positioningStageCfgProxy = ProxyRef.PositioningStageCfgProxy;
			positioningStageCfgProxy.MoveSoftwareControllableXAxisToPosition(TargetXPosition_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Same pattern as the X move, but only the Y-axis method of the positioning stage proxy is
	/// called.
	/// </summary>
	internal static int MoveYAxisToPosition(double TargetYPosition_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			PositioningStageCfgProxy positioningStageCfgProxy = ProxyRef.PositioningStageCfgProxy;
			positioningStageCfgProxy.MoveSoftwareControllableYAxisToPosition(TargetYPosition_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Same pattern again for the Z axis, with the target passed through unchanged as a double.
	/// </summary>
	internal static int MoveZAxisToPosition(double TargetZPosition_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			PositioningStageCfgProxy positioningStageCfgProxy = ProxyRef.PositioningStageCfgProxy;
			positioningStageCfgProxy.MoveSoftwareControllableZAxisToPosition(TargetZPosition_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Sends both coordinates in one proxy call, with X first and Y second. Both axes are requested
	/// together, and a single status covers the pair.
	/// </summary>
	internal static int MoveXYAxisToPosition(double TargetXPosition_p, double TargetYPosition_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			PositioningStageCfgProxy positioningStageCfgProxy = ProxyRef.PositioningStageCfgProxy;
			positioningStageCfgProxy.MoveSoftwareControllableXYAxisToPosition(TargetXPosition_p, TargetYPosition_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Pairs X with Z in one call, with X first. The Y axis is not part of the request.
	/// </summary>
	internal static int MoveXZAxisToPosition(double TargetXPosition_p, double TargetZPosition_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			PositioningStageCfgProxy positioningStageCfgProxy = ProxyRef.PositioningStageCfgProxy;
			positioningStageCfgProxy.MoveSoftwareControllableXZAxisToPosition(TargetXPosition_p, TargetZPosition_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Pairs Y with Z in one call, with Y first. The X axis is not part of the request.
	/// </summary>
	internal static int MoveYZAxisToPosition(double TargetYPosition_p, double TargetZPosition_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			PositioningStageCfgProxy positioningStageCfgProxy = ProxyRef.PositioningStageCfgProxy;
			positioningStageCfgProxy.MoveSoftwareControllableYZAxisToPosition(TargetYPosition_p, TargetZPosition_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Cancels through CancelCurrentMovementCommand, which takes no axis argument. Which movement
	/// stops is therefore decided by the proxy, not by this method.
	/// </summary>
	internal static int CancelAxisMovement()
	{
		try
		{
			_ = ProxyRef.Instance;
			PositioningStageCfgProxy positioningStageCfgProxy = ProxyRef.PositioningStageCfgProxy;
			positioningStageCfgProxy.CancelCurrentMovementCommand();
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Sets the reported coordinate of the externally controlled X axis instead of commanding a
	/// software-controllable move. The double goes through unchanged.
	/// </summary>
	internal static int SetExternalXCoordinate(double Coordinate_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			PositioningStageCfgProxy positioningStageCfgProxy = ProxyRef.PositioningStageCfgProxy;
			positioningStageCfgProxy.SetExternallyControlledXPositioningAxisCoordinate(Coordinate_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Y counterpart of SetExternalXCoordinate, forwarding the coordinate without conversion.
	/// </summary>
	internal static int SetExternalYCoordinate(double Coordinate_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			PositioningStageCfgProxy positioningStageCfgProxy = ProxyRef.PositioningStageCfgProxy;
			positioningStageCfgProxy.SetExternallyControlledYPositioningAxisCoordinate(Coordinate_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Z counterpart of SetExternalXCoordinate, forwarding the coordinate without conversion.
	/// </summary>
	internal static int SetExternalZCoordinate(double Coordinate_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			PositioningStageCfgProxy positioningStageCfgProxy = ProxyRef.PositioningStageCfgProxy;
			positioningStageCfgProxy.SetExternallyControlledZPositioningAxisCoordinate(Coordinate_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Selects a measurement procedure by numeric ID. The ID is not validated here, so an unknown
	/// ID is reported only if the proxy throws.
	/// </summary>
	internal static int SelectMeasurementProcedure(uint MeasurementProcedureID_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasProcedureCfgProxy measProcedureCfgProxy = ProxyRef.MeasProcedureCfgProxy;
			measProcedureCfgProxy.SelectMeasurementProcedure(MeasurementProcedureID_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Selects an objective by numeric ID through the objective proxy. As with procedures, an
	/// unknown ID surfaces only through the catch mapping.
	/// </summary>
	internal static int SelectObjective(uint ObjectiveID_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			ObjectiveCfgProxy objectiveCfgProxy = ProxyRef.ObjectiveCfgProxy;
			objectiveCfgProxy.SelectObjective(ObjectiveID_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Passes the intensity as an unsigned integer, with no scaling or clamping in this method.
	/// </summary>
	internal static int SetLuminousIntensity(uint LuminousIntensity_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			LightCfgProxy lightCfgProxy = ProxyRef.LightCfgProxy;
			lightCfgProxy.SetLuminousIntensity(LuminousIntensity_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Forwards the gain value to the camera proxy without conversion. Its range is whatever that
	/// proxy accepts.
	/// </summary>
	internal static int SetCameraGain(uint Gain_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			CameraCfgProxy cameraCfgProxy = ProxyRef.CameraCfgProxy;
			cameraCfgProxy.SetCameraGain(Gain_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Forwards the exposure as an unsigned integer. Nothing here converts units, so the value must
	/// already be in the form the camera proxy expects.
	/// </summary>
	internal static int SetCameraExposure(uint Exposure_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			CameraCfgProxy cameraCfgProxy = ProxyRef.CameraCfgProxy;
			cameraCfgProxy.SetCameraExposure(Exposure_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Returns -2 immediately without reading the pointer or contacting any proxy. Null and
	/// non-null arguments produce the same result.
	/// </summary>
	internal unsafe static int SetMeasurementResultsFileNameUnsupported(sbyte* pMeasurementResultsFileName_p)
	{
		return -2;
	}

	/// <summary>
	/// Runs the measurement procedure and then asks the camera proxy for the image size, in that
	/// order. If the measurement call throws, the size query is skipped and the catch mapping
	/// decides the status.
	/// </summary>
	internal static int ExecuteMeasurementAndGetImageSize([MarshalAs(UnmanagedType.U1)] bool IntensityDataNeeded_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.ExecuteMeasurementProcedure();
			// Both locals start at 0 and are filled through out by GetCameraImageSize.
			uint AOIWidth_p = default(uint);
			uint AOIHeight_p = default(uint);
			CameraCfgProxy cameraCfgProxy = ProxyRef.CameraCfgProxy;
			// If this query fails, the method still returns a nonzero status, even though the
			// measurement call above has already completed.
			cameraCfgProxy.GetCameraImageSize(out AOIWidth_p, out AOIHeight_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Cancels the measurement procedure through the measurement proxy. If nothing is running, the
	/// result depends only on whether the proxy throws.
	/// </summary>
	internal static int CancelMeasurement()
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.CancelMeasurementProcedure();
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Forwards three flags and a multiplier in one settings call, with each bool marshaled as one
	/// byte. The arguments keep the order in which they arrive, so swapped EPSI and PSI values at a
	/// call site would pass through unnoticed.
	/// </summary>
	internal static int ConfigureMeasurementProcedure([MarshalAs(UnmanagedType.U1)] bool UseGPUForComputation_p, [MarshalAs(UnmanagedType.U1)] bool EnableEPSIMode_p, [MarshalAs(UnmanagedType.U1)] bool EnablePSIMode_p, uint ScanStepSizeMultiplier_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.SetMeasurementProcedureSettings(UseGPUForComputation_p, EnableEPSIMode_p, EnablePSIMode_p, ScanStepSizeMultiplier_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Turns off multi-layer mode through the measurement proxy. No matching enable wrapper is part
	/// of this class section, so this is a one-way switch here.
	/// </summary>
	internal static int DisableMultiLayerMeasurementMode()
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.DisableMultiLayerMeasurementMode();
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Sets the multiplier by ID. ConfigureMeasurementProcedure, by contrast, passes a multiplier
	/// value together with the mode flags, and both reach the same measurement proxy.
	/// </summary>
	internal static int SetScanStepSizeMultiplierId(uint ScanStepSizeMultiplierID_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.SetScanStepSizeMultiplierID(ScanStepSizeMultiplierID_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Forwards the trigger rate as a double. Zero or negative rates are not rejected in this
	/// method.
	/// </summary>
	internal static int SetScanTriggerRate(double ScanTriggerRate_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.SetScanTriggerRate(ScanTriggerRate_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Stores both handles on the singleton without validation or a try block, and always returns
	/// 0. Null pointers are stored as given. Each call replaces the handles stored before, and the
	/// order of the two assignments matters only if the first one throws.
	/// </summary>
	internal unsafe static int SetEventHandles(void* hResultReadyEvent_p, void* hErrorEvent_p)
	{
		ProxyRef.Instance.ResultReadyHandle = hResultReadyEvent_p;
		ProxyRef.Instance.ErrorEventHandle = hErrorEvent_p;
		return 0;
	}

	/// <summary>
	/// A true argument enables the data proxy's live image stream and false disables it. Each
	/// branch reads ProxyRef.Instance before fetching DatProxy, which matches the other wrappers.
	/// </summary>
	internal static int SetLiveImagingStream([MarshalAs(UnmanagedType.U1)] bool LiveImagingStatus_p)
	{
		try
		{
			if (LiveImagingStatus_p)
			{
				_ = ProxyRef.Instance;
				DatProxy datProxy = ProxyRef.DatProxy;
				datProxy.EnableLiveImgStream();
			}
			else
			{
				_ = ProxyRef.Instance;
				DatProxy datProxy = ProxyRef.DatProxy;
				datProxy.DisableLiveImgStream();
			}
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Stores the frame-arrived handle on the singleton and always returns 0. A null handle is
	/// accepted, and a later call overwrites the earlier value.
	/// </summary>
	internal unsafe static int SetFrameArrivedHandle(void* hFrameReadyEvent_p)
	{
		ProxyRef.Instance.FrameArrivedHandle = hFrameReadyEvent_p;
		return 0;
	}

	/// <summary>
	/// All eight output pointers must be non-null. If any one is null, 805335050 is returned before
	/// QueryAoiIncrementsAndLimits runs, so this method writes none of the outputs.
	/// </summary>
	internal unsafe static int GetAoiIncrementsAndLimits(uint* pAOIXOffsetIncrement_p, uint* pAOIYOffsetIncrement_p, uint* pAOIWidthIncrement_p, uint* pAOIHeightIncrement_p, uint* pAOIWidthMinimum_p, uint* pAOIWidthMaximum_p, uint* pAOIHeightMinimum_p, uint* pAOIHeightMaximum_p)
	{
		if (pAOIXOffsetIncrement_p == null || pAOIYOffsetIncrement_p == null || pAOIWidthIncrement_p == null || pAOIHeightIncrement_p == null || pAOIWidthMinimum_p == null || pAOIWidthMaximum_p == null || pAOIHeightMinimum_p == null || pAOIHeightMaximum_p == null)
		{
			return 805335050;
		}
		// The helper's status is returned unchanged, so its error codes reach the caller without
		// remapping.
		return QueryAoiIncrementsAndLimits(pAOIXOffsetIncrement_p, pAOIYOffsetIncrement_p, pAOIWidthIncrement_p, pAOIHeightIncrement_p, pAOIWidthMinimum_p, pAOIWidthMaximum_p, pAOIHeightMinimum_p, pAOIHeightMaximum_p);
	}

	/// <summary>
	/// Delegates to QueryAoi only when all four output pointers are present, and returns its status
	/// unchanged.
	/// </summary>
	internal unsafe static int GetAoi(uint* pAOIXOffset_p, uint* pAOIYOffset_p, uint* pAOIWidth_p, uint* pAOIHeight_p)
	{
		// Null output pointers return 805335050 before QueryAoi is called, so nothing is written.
		if (pAOIXOffset_p == null || pAOIYOffset_p == null || pAOIWidth_p == null || pAOIHeight_p == null)
		{
			return 805335050;
		}
		return QueryAoi(pAOIXOffset_p, pAOIYOffset_p, pAOIWidth_p, pAOIHeight_p);
	}

	/// <summary>
	/// Sends offset and size in one call. Alignment to the increments reported by
	/// GetAoiIncrementsAndLimits is not enforced here, so the values reach the proxy exactly as
	/// given.
	/// </summary>
	internal static int SetCameraAoi(uint AOIXOffset_p, uint AOIYOffset_p, uint AOIWidth_p, uint AOIHeight_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			CameraCfgProxy cameraCfgProxy = ProxyRef.CameraCfgProxy;
			cameraCfgProxy.SetCameraAOI(AOIXOffset_p, AOIYOffset_p, AOIWidth_p, AOIHeight_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Clears the camera's frame buffer through the camera proxy. It takes no arguments and reports
	/// only the mapped status.
	/// </summary>
	internal static int ClearCameraFrameBuffer()
	{
		try
		{
			_ = ProxyRef.Instance;
			CameraCfgProxy cameraCfgProxy = ProxyRef.CameraCfgProxy;
			cameraCfgProxy.ClearFrameBuffer();
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Paired with DisablePhaseUnwrapping below. Each one makes a single proxy call, and nothing
	/// here tracks the current state.
	/// </summary>
	internal static int EnablePhaseUnwrapping()
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.EnablePhaseUnwrappingAlgorithmUsage();
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Turns phase unwrapping off. Calling it twice just repeats the proxy call, because this
	/// method keeps no state of its own.
	/// </summary>
	internal static int DisablePhaseUnwrapping()
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.DisablePhaseUnwrappingAlgorithmUsage();
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Sets a lateral scale without naming an objective. SetObjectiveLateralCalibrationScale below
	/// passes an objective ID together with the value.
	/// </summary>
	internal static int SetLateralCalibrationScale(double LateralCalibrationScaleValue_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			ObjectiveCfgProxy objectiveCfgProxy = ProxyRef.ObjectiveCfgProxy;
			objectiveCfgProxy.SetLateralCalibrationScaleValue(LateralCalibrationScaleValue_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// The objective ID comes first, then the scale. Neither value is checked here before the
	/// objective proxy receives it.
	/// </summary>
	internal static int SetObjectiveLateralCalibrationScale(uint ObjectiveID_p, double LateralCalibrationScaleValue_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			ObjectiveCfgProxy objectiveCfgProxy = ProxyRef.ObjectiveCfgProxy;
			objectiveCfgProxy.SetObjectiveSpecificLateralCalibrationScaleValue(ObjectiveID_p, LateralCalibrationScaleValue_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Deinitializes lateral resolution calibration through the calibration proxy. No objective or
	/// calibration ID is passed.
	/// </summary>
	internal static int DeinitLateralResolutionCalibration()
	{
		try
		{
			_ = ProxyRef.Instance;
			CalibrationCfgProxy calibrationCfgProxy = ProxyRef.CalibrationCfgProxy;
			calibrationCfgProxy.DeinitializeLateralResolutionCalibration();
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Flatness counterpart of DeinitLateralResolutionCalibration. It calls the calibration proxy
	/// method by its exact name and maps the outcome in the same way.
	/// </summary>
	internal static int DeinitFlatnessCalibration()
	{
		try
		{
			_ = ProxyRef.Instance;
			CalibrationCfgProxy calibrationCfgProxy = ProxyRef.CalibrationCfgProxy;
			calibrationCfgProxy.DeinitializFlatnessCalibration();
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// A single bool both enables and disables automatic inspection, unlike the separate enable and
	/// disable pairs for high precision and oversampling.
	/// </summary>
	internal static int EnableAutomaticInspection([MarshalAs(UnmanagedType.U1)] bool EnabledStatus_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.EnableAutomaticInspectionMode(EnabledStatus_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Takes a signed step count and forwards it unchanged. A zero or negative count is not
	/// rejected in this method.
	/// </summary>
	internal static int EnableHighPrecisionMode(int HighPrecisionModeStepsNumber_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.EnableHighPrecisionMode(HighPrecisionModeStepsNumber_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Turns high precision mode off with no argument. The step count given to
	/// EnableHighPrecisionMode is not kept here.
	/// </summary>
	internal static int DisableHighPrecisionMode()
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.DisableHighPrecisionMode();
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// When both pointers are set, it returns the status of QueryProcessingStepRange unchanged.
	/// </summary>
	internal unsafe static int GetProcessingStepRange(int* pProcessingStepMinimum_p, int* pProcessingStepMaximum_p)
	{
		// Both pointers must be non-null. Otherwise 805335050 is returned and QueryProcessingStepRange is not called.
		if (pProcessingStepMinimum_p == null || pProcessingStepMaximum_p == null)
		{
			return 805335050;
		}
		return QueryProcessingStepRange(pProcessingStepMinimum_p, pProcessingStepMaximum_p);
	}

	/// <summary>
	/// Forwards the saving flag as a one-byte bool. The target path is set separately through
	/// SetImageStackTargetPath.
	/// </summary>
	internal static int EnableImageStackSaving([MarshalAs(UnmanagedType.U1)] bool ImageStackSavingEnabled_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.EnableImageStackSaving(ImageStackSavingEnabled_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Declares insertResult up front because the server-error catch below reuses it instead of
	/// declaring its own.
	/// </summary>
	internal unsafe static int SetImageStackTargetPath(sbyte* pImageStackTargetPath_p)
	{
		GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
		// The conversion from a null-terminated byte string runs before the try block. An
		// exception thrown while reading the pointer therefore propagates to the caller instead of
		// becoming -1.
		string text = new string(pImageStackTargetPath_p);
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.SetImageStackTargetPath(text);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Same shape as SetImageStackTargetPath: the byte string is converted outside the try, then
	/// passed to the measurement proxy as the analysis template file path.
	/// </summary>
	internal unsafe static int SetMountainsTemplatePath(sbyte* pMountainsMapAnalysisTemplateFilePath_p)
	{
		GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
		// Reads the caller's bytes up to the terminating zero. Only the managed copy is handed on,
		// so the native buffer is not touched after this line.
		string text = new string(pMountainsMapAnalysisTemplateFilePath_p);
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.SetMountainsMapAnalysisTemplateFilePath(text);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Forwards the computation factor unchanged. DisableOversamplingMode takes no argument, so
	/// nothing here keeps the factor between calls.
	/// </summary>
	internal static int EnableOversamplingMode(uint ScanStepSizeComputationFactor_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.EnableOversamplingMode(ScanStepSizeComputationFactor_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Turns oversampling off with a single proxy call and no argument.
	/// </summary>
	internal static int DisableOversamplingMode()
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.DisableOversamplingMode();
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// The enum is cast to int for the proxy, so any value, named or not, passes through unchanged.
	/// </summary>
	internal static int ChangeQualityMethod(smartVIS3DRemote.QualityMethodID QualityMethodID_p)
	{
		try
		{
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			measurementCfgProxy.ChangeQualityMethod((int)QualityMethodID_p);
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Starts qualityMethod at 0, fills it through the proxy's out parameter, and writes it as a
	/// 32-bit int through the caller's pointer. The write happens only after GetUsedQualityMethod
	/// returns, so on any error status the caller's value is left as it was.
	/// </summary>
	internal unsafe static int GetUsedQualityMethodIntoPointer(smartVIS3DRemote.QualityMethodID* pQualityMethodID_p)
	{
		GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
		try
		{
			int qualityMethod = 0;
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			// If this call throws, the pointer write on the next line is skipped and control goes
			// straight to the matching catch.
			measurementCfgProxy.GetUsedQualityMethod(out qualityMethod);
			*(int*)pQualityMethodID_p = qualityMethod;
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}

	/// <summary>
	/// Takes the same steps as GetUsedQualityMethodIntoPointer under another name. The pointer is
	/// written only after a successful proxy call and is reinterpreted as an int in the same way.
	/// </summary>
	internal unsafe static int GetUsedQualityMethodByRef(smartVIS3DRemote.QualityMethodID* rQualityMethodID_p)
	{
		GenericPair<TreeIterator, bool> insertResult = default(GenericPair<TreeIterator, bool>);
		try
		{
			int value = 0;
			_ = ProxyRef.Instance;
			MeasurementCfgProxy measurementCfgProxy = ProxyRef.MeasurementCfgProxy;
			// On success the out value overwrites the starting 0 before it is copied to the
			// caller's location.
			measurementCfgProxy.GetUsedQualityMethod(out value);
			*(int*)rQualityMethodID_p = value;
		}
		catch (ProxyDataTransferException)
		{
			return -16777216;
		}
		catch (ServerResponseErrorException serverResponseErrorException)
		{
			((TreePairCollection)ProxyRef.Instance.ErrorMap).insert(ref insertResult, UintStringTreeMap.make_value(serverResponseErrorException.ServerExceptionCode, serverResponseErrorException.Message));
			uint serverExceptionCode = serverResponseErrorException.ServerExceptionCode;
			return (int)serverExceptionCode;
		}
		catch (Exception)
		{
			int result = -1;
			return result;
		}
		return 0;
	}
}
