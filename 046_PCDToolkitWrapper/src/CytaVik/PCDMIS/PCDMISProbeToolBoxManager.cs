/*
 * Probe toolbox manager tied to one PC-DMIS measurement routine. The constructor stores the
 * routine pointer, and Dispose runs an empty release step and then suppresses finalization.
 */
using System;
using CytaVik.Toolkit.ProbeToolBox;
using DeviceManager;

namespace CytaVik.PCDMIS
{
	/// <summary>
	/// Implements IProbeToolBoxManager
	/// </summary>
	internal class PCDMISProbeToolBoxManager : BaseProbeToolBoxManager, IDisposable
	{
#pragma warning disable
		private unsafe DataModel.ICommand* m_pCommand;

		private unsafe Garrolor.PCDMIS.IMeasurementRoutine* m_pPartProgram;
#pragma warning restore

		/// <summary>
		/// Constructor
		/// </summary>
		public unsafe PCDMISProbeToolBoxManager(Garrolor.PCDMIS.IMeasurementRoutine* i_PartProg)
			: base()
		{
			m_pPartProgram = i_PartProg;
		}
		private void ReleaseResources()
		{
		}
		protected virtual void Dispose(bool disposing)
		{
			if (disposing)
			{ ReleaseResources(); }
		}

		public sealed override void Dispose()
		{
			this.Dispose(true);
			GC.SuppressFinalize(this);
			GC.KeepAlive(this);
		}
	}
}
