/*
 * Wraps a PC-DMIS tip-data pointer as a contact tip, keeping the alignment and sensor component
 * given at construction. The private helpers turn vectors between the machine and part frames
 * using only the rotation of the alignment. When no alignment is set, they copy X, Y and Z
 * unchanged. Disposal runs an empty release step and suppresses finalization.
 */
using System;
using CytaVik.Toolkit.Sensors;
using DeviceManager;
using CytaVik.PCDMIS.CommandCode;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;


namespace CytaVik.PCDMIS
{
	class ToolkitContactTipData : IContactTip, IRingGageFilter, ITPSTipParams, IDisposable
	{
		private unsafe ITipData* m_pTipData;
		private IAlignment m_Alignment;
		private ISensorComponent sensorComponent;


		/// <summary>
		/// Without an alignment the result is a new point with the same X, Y and Z, so (1, 0, 0)
		/// stays (1, 0, 0). With one, only rotation is applied and translation never is.
		/// </summary>
		private Point3 RotateMachineToPart(Point3 i_Point)
		{
			Point3 rVal = new Point3();
			if (m_Alignment != null)
				m_Alignment.TransformMachineToPart(Transform.TransformOptions.RotationOnly, i_Point, out rVal);
			else
				for (int axis = (int)AxisNames.X; axis <= (int)AxisNames.Z; axis++)
					rVal[axis] = i_Point[axis];
			GC.KeepAlive(this);
			return rVal;
		}
		/// <summary>
		/// Works in the opposite direction to RotateMachineToPart and has the same fallback when no
		/// alignment is set.
		/// </summary>
		private Point3 RotatePartToMachine(Point3 i_Point)
		{
			Point3 rVal = new Point3();
			if (m_Alignment != null)
				m_Alignment.TransformPartToMachine(Transform.TransformOptions.RotationOnly,  i_Point, out rVal); 
			else
				for (int axis = (int)AxisNames.X; axis <= (int)AxisNames.Z; axis++)
					rVal[axis] = i_Point[axis];
			GC.KeepAlive(this);
			return rVal;
		}

		public unsafe ToolkitContactTipData(ITipData* i_PCDMISTipDataCmd,
			IAlignment i_Alignment, ISensorComponent inSensorComponent)
		{
			m_pTipData = i_PCDMISTipDataCmd;
			m_Alignment = i_Alignment;
			sensorComponent = inSensorComponent;
		}
		private void ReleaseResources()
		{
		}

		/// <summary>
		/// Write-only, and any value assigned is discarded.
		/// </summary>
		public virtual string ID
		{
			set
			{
			}
		}

		public virtual ISensorComponent Component
		{
			get { return sensorComponent; }
		}
		 
		 protected virtual void Dispose(bool disposing)
		{
			if (disposing)
			{ ReleaseResources(); }
		}
		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
			GC.KeepAlive(this);
		}

	}
}
