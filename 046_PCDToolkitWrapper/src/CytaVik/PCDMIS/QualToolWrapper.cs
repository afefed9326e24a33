/*
 * Exposes a qualification tool's data as a sphere whose measured values equal its theoretical ones
 * and whose orientation and angle settings are fixed. All setters here discard their value, so
 * assignments never change what the getters return.
 */
using System;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Command.CommandData;
using System.Runtime.InteropServices;
using DataModel;
using DeviceManager;

namespace CytaVik.PCDMIS
{
	partial class QualToolWrapper : CytaVik.Toolkit.Features.ISphere
	{
		private unsafe IToolData* m_pToolData;
		private unsafe Garrolor.PCDMIS.IMeasurementRoutine* m_pPartProgram;

		// Constructor
		public unsafe QualToolWrapper(DeviceManager.IToolData* i_pToolData, Garrolor.PCDMIS.IMeasurementRoutine* i_pPartProgram)
			: base()
		{
			m_pToolData = i_pToolData;
			m_pPartProgram = i_pPartProgram;
		}

		/// <summary>
		/// Measured center and diameter read back the theoretical values, so the two never differ
		/// for this sphere.
		/// </summary>
		public virtual Point3 MeasCenter
		{
			get { return TheoCenter; }
		}
		public virtual Double MeasDiameter
		{
			get { return TheoDiameter; }
		}

		/// <summary>
		/// Always reports an outer sphere.
		/// </summary>
		public virtual Boolean Inner
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get { return false; }
			[param: MarshalAs(UnmanagedType.U1)]
			set { }
		}

		public virtual Boolean Clockwise
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get { return false; }
			[param: MarshalAs(UnmanagedType.U1)]
			set { }
		}


		/// <summary>
		/// The second angle range is always 0 to 90 and the first is 0 to 360, whatever a caller
		/// assigns.
		/// </summary>
		public virtual Double StartAngle2
		{
			get { return 0.0; }
			set { }
		}

		public virtual Double EndAngle2
		{
			get { return 90; }
			set { }
		}


		public virtual Double StartAngle
		{
			get { return 0.0; }
			set { }
		}

		public virtual Double EndAngle
		{
			get { return 360; }
			set { }
		}

		public virtual Point3 ZeroAngleVector
		{
			// There is no zero-angle vector, so callers must accept null.
			get { return null; }
			set { }
		}
	}
}
