/*
 * Presents a PC-DMIS probe-loading object as a topography sensor, holding the tip list, alignment
 * and sensor component given at construction. Tips and Component return what the constructor
 * stored, and disposal does no cleanup beyond suppressing finalization.
 */
using System;
using System.Collections.Generic;
using CytaVik.Toolkit.Sensors;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.Command;
using CytaVik.PCDMIS.CommandCode;
using CytaVik.Toolkit;
using DeviceManager;
using System.Windows.Controls.Primitives;



namespace CytaVik.PCDMIS
{
	class PCDMISTopographySensorWrapper : ITopographySensor, IDisposable
	{
		private unsafe DataModel.ILoadProbes* m_pLoadProbe;
		private List<ISensorTip> m_TipList;
		private CytaVik.Toolkit.Command.Alignments.IAlignment m_Alignment;
		private ISensorComponent sensorComponent;

		/// <summary>
		/// The caller's list is kept, not copied, so later changes to it show up through Tips.
		/// </summary>
		public unsafe PCDMISTopographySensorWrapper(DataModel.ILoadProbes* i_pLoadProbe, List<ISensorTip> i_TipList,
			IAlignment i_Alignment, ISensorComponent inSensorComponent)
			: base()
		{
			m_pLoadProbe = i_pLoadProbe;
			m_Alignment = i_Alignment;
			m_TipList = i_TipList;
			sensorComponent = inSensorComponent;
		}

		/// <summary>
		/// Starts with an empty list that callers can add tips to through Tips.
		/// </summary>
		public unsafe PCDMISTopographySensorWrapper(DataModel.ILoadProbes* i_pLoadProbe, IAlignment i_Alignment, ISensorComponent inSensorComponent)
			: base()
		{
			m_pLoadProbe = i_pLoadProbe;
			m_Alignment = i_Alignment;
			m_TipList = new List<ISensorTip>();
			sensorComponent = inSensorComponent;
		}

		public virtual IList<ISensorTip> Tips
		{
			get { return m_TipList; }
		}

		public virtual ISensorComponent Component
		{
			get { return sensorComponent; }
		}
		/// <summary>
		/// Nothing to release; Dispose still suppresses finalization.
		/// </summary>
		protected virtual void Dispose(bool disposing)
		{
		}
		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize(this);
			GC.KeepAlive(this);
		}


	}
}
